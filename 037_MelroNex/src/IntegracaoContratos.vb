' Exposes contract and amendment operations (add, change, rescind, reverse rescission, delete,
' query, publication date) as remotely callable commands, dispatched by name through reflection.
' Executa receives two clsContainer objects, keeps them in _dados and _retorno, checks that the
' integration is enabled and the registry is consistent, then invokes the public method named in
' the "comando" field. Each command reads its input from _dados and writes either result rows or a
' single ErroDescricao row into _retorno. Writing commands usually start the accounting engine,
' open a transaction, persist through the contract service, post the accounting entry, reload the
' stored record, commit, and always release the engine in Finally.
Imports System.Reflection
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports Torravo.CP
Imports SULibrary
Imports SULibrary.CetilInfra

Public Class IntegracaoContratos
    Inherits ObjetoRemoto
    Implements IComando
    Implements IComando2

    ''' <summary>
    ''' Input container of the latest Executa call; every command method reads it, so commands only
    ''' work after Executa has assigned it.
    ''' </summary>
    Private _dados As clsContainer
    ''' <summary>
    ''' Output container of the latest Executa call; cleared by Executa and then filled either with
    ''' result rows or with one ErroDescricao row.
    ''' </summary>
    Private _retorno As clsContainer

    ''' <summary>
    ''' Clears all previous rows first, so an error always replaces any partial result already
    ''' loaded into _retorno, leaving exactly one row whose only field set here is ErroDescricao.
    ''' </summary>
    Private Sub CriarMensagemRetorno(parMensagem As String)
        _retorno.DeleteAll()
        _retorno.AddField("ErroDescricao", enuContainerDataType.dtString)
        _retorno.Insert()
        _retorno.FieldByName("ErroDescricao").asString = parMensagem
    End Sub

    ''' <summary>
    ''' Movement date sent by the caller in "dtMovimento"; used by the amendment accounting data.
    ''' </summary>
    Public ReadOnly Property DataMovimento As Date
        Get
            Dim data As Date
            ' When the field is absent, Nothing assigned to a Date gives the default Date value
            ' rather than raising an error.
            If _dados.FieldByName("dtMovimento") IsNot Nothing Then
                data = _dados.FieldByName("dtMovimento").asDate
            Else
                data = Nothing
            End If

            Return data
        End Get
    End Property

    ''' <summary>
    ''' Single entry point: the command name travels in _dados, and the Boolean result tells the
    ''' caller whether _retorno holds data or an error row.
    ''' </summary>
    Public Function Executa(parDados As Object, parRetorno As Object) As Boolean Implements IComando2.Executa

        ' Used below only for the registry consistency check; the enabled check creates its own
        ' instance.
        Dim servicoParamIntegracao As IParametrosIntegracaoContratosServico = New ParametrosIntegracaoContratosServico()
        Dim mensagemValidacao As String = ""

        'pegar o nome do método que deve ser chamado
        _dados = TryCast(parDados, clsContainer)
        _retorno = TryCast(parRetorno, clsContainer)
        _retorno.DeleteAll()

        If ((_dados Is Nothing) OrElse (_retorno Is Nothing)) Then
            CriarMensagemRetorno($"Parâmetros com formato inválido. Ambos devem ser do tipo {"clsContainer"}")

            Return False
        End If

        ' Type.GetMethod(String) looks up public members only, with an exact, case-sensitive name,
        ' so private helpers such as AtualizarDataPublicacaoContrato cannot be called directly as
        ' commands.
        Dim metodoSelecionado As MethodInfo = Me.GetType.GetMethod(_dados.FieldByName("comando").asString)

        If Not (metodoSelecionado Is Nothing) Then

            Try
                Dim IntegracaoAtiva = New ParametrosIntegracaoContratosServico().IntegracaoEhAtiva(glbDataBasePAODBC)
                ' IntegracaoContratoAtiva is exempt so a caller can still ask whether the
                ' integration is enabled while it is disabled; every other command stops here with
                ' an explanatory message.
                If Not metodoSelecionado.Name.Equals("IntegracaoContratoAtiva") AndAlso Not IntegracaoAtiva Then
                    CriarMensagemRetorno($"A Integração de Instrumento Contratual está desabilitada. {Environment.NewLine} Para Habilitar a Integração acesse, {"Sistema Financeiro"}\Integrações\Parâmetros\Integrador Contratos. ")
                    Return False
                End If

                ' Runs for every command, including the status query; on failure the text filled
                ' into mensagemValidacao by the service becomes the error row.
                If (Not servicoParamIntegracao.ValidarIntegridadeCadastro(glbDataBaseCPODBC, glbDatabaseMvtoODBC, mensagemValidacao)) Then
                    CriarMensagemRetorno(mensagemValidacao)
                    Return False
                End If

                ' Invoked on this instance with no arguments, so command methods must be
                ' parameterless and take all input from _dados.
                Return CBool(metodoSelecionado.Invoke(Me, Nothing))

            Catch ex As System.Exception
                ' Also catches failures from the enabled and consistency checks, not only from the
                ' invoked command.
                CriarMensagemRetorno($"Exceção na chamada do método '{metodoSelecionado.Name}': {Environment.NewLine} {ex.Message}")

                Return False
            End Try
        Else
            CriarMensagemRetorno($"Método '{_dados.FieldByName("comando").asString}' não encontrado.")

            Return False
        End If

    End Function

    ''' <summary>
    ''' Returns the enabled flag as text in the "retorno" field of a new row, for example "True" or
    ''' "False".
    ''' </summary>
    Public Function IntegracaoContratoAtiva() As Boolean
        Try
            Dim IntegracaoAtiva = New ParametrosIntegracaoContratosServico().IntegracaoEhAtiva(glbDataBasePAODBC)
            _retorno.Insert()
            _retorno.FieldByName("retorno").AsString = IntegracaoAtiva.ToString()
            Return True
        Catch ex As System.Exception
            CriarMensagemRetorno(ex.Message)
            Return False
        End Try
    End Function

    Public Function AtualizarDataPublicacao() As Boolean

        ' Amendment path only when the field exists and is positive, e.g. nrTermoAditivo = 3
        ' updates amendment 3; a missing field or 0 updates the contract itself.
        If _dados.FieldExists("nrTermoAditivo") AndAlso _dados.FieldByName("nrTermoAditivo").AsInteger > 0 Then
            Return AtualizarDataPublicacaoTermoAditivo()
        Else
            Return AtualizarDataPublicacaoContrato()
        End If

    End Function

    ''' <summary>
    ''' Builds the not-registered message from the contract year and number, e.g.
    ''' "Ano:2023-Número:15", and hands it to sugRepassaMensagemExcecao.
    ''' </summary>
    Private Sub CriarMensagemContratoNaoCadastrado(parContrato As ContratoViewModel)
        TratamentoExcecoes.sugRepassaMensagemExcecao($"O Contrato Ano:{parContrato.Ano}-Número:{parContrato.Numero} não está cadastrado.")
    End Sub

    Private Sub CriarMensagemTermoAditivoNaoCadastrado(parTermo As TermoAditivoContratoViewModel)
        TratamentoExcecoes.sugRepassaMensagemExcecao($"O Termo Aditivo Ano:{parTermo.Ano}-Número:{parTermo.Numero} do contrato Ano:{parTermo.AnoContrato}-Número:{parTermo.NumeroContrato} não está cadastrado.")
    End Sub

    ''' <summary>
    ''' Creates a contract, posts its signature accounting and returns the stored contract, all
    ''' inside one transaction.
    ''' </summary>
    Public Function AdicionarContrato() As Boolean
        Dim viewModel As ContratoViewModel
        Dim objContrato As New clsContrato
        Dim dataMovimento As Date
        Dim servico As IContratoServico = New ContratoServico(False)

        Try

            'Inicializando as Comprarias Contábeis
            glbMotorFinanceira = TryCast(fugInicializaEngrenagem(True), clsMotorRegras)

            viewModel = ContratoServicoMapper.MapToContratoViewModel(_dados)
            ' Captured before the service call, because viewModel is then replaced by the object
            ' returned from Adicionar.
            dataMovimento = viewModel.DataMovimento

            supBeginTrans()

            ' Marks the record as coming from the integration rather than from an interactive
            ' entry.
            viewModel.SistemaOrigem = enumSistemaOrigem.Integracao

            viewModel = servico.Adicionar(viewModel, glbDataBasePAODBC, glbDatabaseMvtoODBC)

            Dim servicoContabilizacao = New ContratoContabilizacaoServico(objContrato, False)
            servicoContabilizacao.ContabilizarAssinatura(viewModel.CodigoUnidadeGestora, viewModel.Ano, viewModel.Numero, enumSistemaOrigem.Integracao, dataMovimento, glbDataBasePAODBC)

            ' Reloads the contract so the return container reflects what was actually persisted,
            ' including values filled in by the service.
            viewModel = New ContratoServico(False).Obter(viewModel.CodigoUnidadeGestora, viewModel.Ano, viewModel.Numero, glbDataBasePAODBC, glbDatabaseMvtoODBC)

            _retorno.LoadFromContainer(ContratoServicoMapper.MapToContratoContainerRetorno(viewModel), "", False)

            ' The return rows are loaded before commit; if commit fails, the Catch rewrites
            ' _retorno with the error row.
            supCommitTrans()

            Return True
        Catch ex As Exception

            ' Undoes the insert and the accounting entries together, so a contract is never left
            ' without its signature posting.
            supRollback()

            CriarMensagemRetorno(ex.Message)

            Return False
        Finally
            'Finalizando a liberação da Engrenagem
            sugFinalizaEngrenagem(Nothing)
        End Try

    End Function

    ''' <summary>
    ''' Updates a contract and posts the change accounting, returning the reloaded contract.
    ''' </summary>
    Public Function AlterarContrato() As Boolean
        Dim viewModel As ContratoViewModel
        Dim viewModelAtualizado As ContratoViewModel
        Dim objContrato As New clsContrato
        Dim servico As IContratoServico = New ContratoServico(False)

        Try

            'Inicializando as Comprarias Contábeis
            glbMotorFinanceira = TryCast(fugInicializaEngrenagem(True), clsMotorRegras)

            viewModel = ContratoServicoMapper.MapToContratoViewModel(_dados)
            Dim dataMovimento = viewModel.DataMovimento
            ' Read before the update and outside the transaction, so the accounting call receives
            ' the contract as it was stored before this change.
            Dim contrato = servico.Obter(viewModel.CodigoUnidadeGestora, viewModel.Ano, viewModel.Numero, glbDataBasePAODBC, glbDatabaseMvtoODBC)

            supBeginTrans()

            viewModelAtualizado = servico.Atualizar(viewModel, glbDataBasePAODBC, glbDatabaseMvtoODBC)
            Dim servicoContabilizacao As IContratoContabilizacaoServico = New ContratoContabilizacaoServico(objContrato, False)

            servicoContabilizacao.ContabilizarAlteracaoContrato(contrato, dataMovimento, enumSistemaOrigem.Integracao, glbDataBasePAODBC, glbDatabaseMvtoODBC)

            ' Reloaded after the update so the caller receives the stored state, not the mapped
            ' input.
            viewModelAtualizado = New ContratoServico(False).Obter(viewModelAtualizado.CodigoUnidadeGestora, viewModelAtualizado.Ano, viewModelAtualizado.Numero, glbDataBasePAODBC, glbDatabaseMvtoODBC)

            _retorno.LoadFromContainer(ContratoServicoMapper.MapToContratoContainerRetorno(viewModelAtualizado), "", False)

            supCommitTrans()

            Return True
        Catch ex As Exception

            supRollback()

            CriarMensagemRetorno(ex.Message)

            Return False
        Finally
            'Finalizando a liberação da Engrenagem
            sugFinalizaEngrenagem(Nothing)
        End Try

    End Function

    ''' <summary>
    ''' Records a rescission date on an existing contract and posts the rescission accounting.
    ''' </summary>
    Public Function RescisaoContrato() As Boolean
        Dim servico As IContratoServico = New ContratoServico(False)
        Dim objContrato As New clsContrato

        Try

            'Inicializando as Comprarias Contábeis
            glbMotorFinanceira = TryCast(fugInicializaEngrenagem(True), clsMotorRegras)

            Dim shortView = ContratoServicoMapper.MapToContratoViewModel(_dados)
            ' The contract is read twice: the second result gets the new DataRescisao and is
            ' saved, while the first is the one passed to the accounting call.
            Dim contrato = servico.Obter(shortView.CodigoUnidadeGestora, shortView.Ano, shortView.Numero, glbDataBasePAODBC, glbDatabaseMvtoODBC)
            Dim contrratoComTotais = servico.Obter(shortView.CodigoUnidadeGestora, shortView.Ano, shortView.Numero, glbDataBasePAODBC, glbDatabaseMvtoODBC)

            If contrato Is Nothing Then
                CriarMensagemContratoNaoCadastrado(shortView)
            End If

            sugBeginTrans()

            ' Only the rescission date comes from the input; every other stored field is written
            ' back as read.
            contrratoComTotais.DataRescisao = shortView.DataRescisao
            contrratoComTotais = servico.Atualizar(contrratoComTotais, glbDataBasePAODBC, glbDatabaseMvtoODBC)
            Dim servicoContabilizacao As IContratoContabilizacaoServico = New ContratoContabilizacaoServico(objContrato, False)
            servicoContabilizacao.ContabilizarRescisaoContrato(contrato, shortView.DataMovimento, enumSistemaOrigem.Integracao, glbDataBasePAODBC, glbDatabaseMvtoODBC)

            sugCommitTrans()

            Return True
        Catch ex As Exception

            supRollback()

            CriarMensagemRetorno(ex.Message)

            Return False
        Finally
            'Finalizando a liberação da Engrenagem
            sugFinalizaEngrenagem(Nothing)
        End Try

    End Function

    ''' <summary>
    ''' Reverses a rescission by clearing its date and posting the reversal accounting; the input
    ''' only needs to identify the contract and give the movement date.
    ''' </summary>
    Public Function EstornoRescisaoContrato() As Boolean
        Dim servico As IContratoServico = New ContratoServico(False)
        Dim objContrato As New clsContrato

        Try

            'Inicializando as Comprarias Contábeis
            glbMotorFinanceira = TryCast(fugInicializaEngrenagem(True), clsMotorRegras)

            Dim shortView = ContratoServicoMapper.MapToContratoViewModel(_dados)
            Dim contrato = servico.Obter(shortView.CodigoUnidadeGestora, shortView.Ano, shortView.Numero, glbDataBasePAODBC, glbDatabaseMvtoODBC)
            Dim contrratoComTotais = servico.Obter(shortView.CodigoUnidadeGestora, shortView.Ano, shortView.Numero, glbDataBasePAODBC, glbDatabaseMvtoODBC)

            If contrato Is Nothing Then
                CriarMensagemContratoNaoCadastrado(shortView)
            End If

            sugBeginTrans()

            ' Nothing assigned to a Date property stores the default Date value, which stands for
            ' no rescission here.
            contrratoComTotais.DataRescisao = Nothing
            contrratoComTotais = servico.Atualizar(contrratoComTotais, glbDataBasePAODBC, glbDatabaseMvtoODBC)
            Dim servicoContabilizacao As IContratoContabilizacaoServico = New ContratoContabilizacaoServico(objContrato, False)
            servicoContabilizacao.ContabilizarEstornoRescisaoContrato(contrato, shortView.DataMovimento, enumSistemaOrigem.Integracao, glbDataBasePAODBC, glbDatabaseMvtoODBC)

            sugCommitTrans()

            Return True
        Catch ex As Exception

            supRollback()

            CriarMensagemRetorno(ex.Message)

            Return False
        Finally
            'Finalizando a liberação da Engrenagem
            sugFinalizaEngrenagem(Nothing)
        End Try

    End Function

    ''' <summary>
    ''' Deletes a contract identified by the raw container fields cdUnidadeGestora,
    ''' dtAnoContratoInicial and nrContratoInicial.
    ''' </summary>
    Public Function ExcluirContrato() As Boolean
        Dim objContrato As New clsContrato
        Dim servico As IContratoServico = New ContratoServico(False)

        Try
            Dim contrato As ContratoViewModel = servico.Obter(_dados.FieldByName("cdUnidadeGestora").AsInteger, _dados.FieldByName("dtAnoContratoInicial").AsInteger, _dados.FieldByName("nrContratoInicial").AsString, glbDataBasePAODBC, glbDatabaseMvtoODBC)

            sugBeginTrans()

            Dim servicoContabilizacao As IContratoContabilizacaoServico = New ContratoContabilizacaoServico(objContrato, False)
            ' The exclusion accounting runs before Remover, while the contract still exists, and
            ' both share the transaction so a failure in either undoes both.
            servicoContabilizacao.ContabilizarExclusaoContrato(contrato, glbDataBasePAODBC)
            servico.Remover(contrato.CodigoUnidadeGestora, contrato.Ano, contrato.Numero, glbDataBasePAODBC)

            sugCommitTrans()

            Return True
        Catch ex As Exception

            sugRollback()

            CriarMensagemRetorno(ex.Message)

            Return False
        End Try
    End Function

    ''' <summary>
    ''' A contract that is not found is not an error: it returns True with an empty _retorno, which
    ''' Executa already cleared.
    ''' </summary>
    Public Function ObterContrato() As Boolean
        Dim servico As IContratoServico = New ContratoServico(False)

        Dim contrato As ContratoViewModel = servico.Obter(_dados.FieldByName("cdUnidadeGestora").AsInteger, _dados.FieldByName("dtAnoContratoInicial").AsInteger, _dados.FieldByName("nrContratoInicial").AsString, glbDataBasePAODBC, glbDatabaseMvtoODBC)

        If contrato Is Nothing Then
            Return True
        End If

        Dim retorno As clsContainer = ContratoServicoMapper.MapToContratoContainerRetorno(contrato)

        ' Field definitions are loaded first so _retorno has the columns of the mapped container
        ' before its row is loaded.
        _retorno.LoadFieldsFromContainer(retorno)
        _retorno.LoadFromContainer(retorno, "", False)

        Return True
    End Function

    ''' <summary>
    ''' Returns every contract as one row each in _retorno, or no rows when there are none.
    ''' </summary>
    Public Function ObterTodosContratos() As Boolean
        Dim retorno As New clsContainer
        Dim servico As IContratoServico = New ContratoServico(False)
        Dim contratos = servico.ObterTodos(glbDataBasePAODBC, glbDatabaseMvtoODBC)

        If (contratos.Count = 0) Then
            Return True
        End If

        ' Each contract is mapped to its own container and loaded into the local container with
        ' True, building the full set before it is copied into _retorno.
        For Each contrato In contratos
            retorno.LoadFromContainer(ContratoServicoMapper.MapToContratoContainerRetorno(contrato), "", True)
        Next

        _retorno.LoadFieldsFromContainer(retorno)
        _retorno.LoadFromContainer(retorno, "", False)

        Return True
    End Function

    ''' <summary>
    ''' Changes only the publication date of a stored contract; reached through
    ''' AtualizarDataPublicacao, not directly as a command.
    ''' </summary>
    Private Function AtualizarDataPublicacaoContrato() As Boolean
        Dim servico As IContratoServico = New ContratoServico(False)
        Dim shortView As ContratoViewModel
        Dim contrato As ContratoViewModel

        Try
            ' The transaction is opened before the read, so the read and the update happen in the
            ' same unit of work.
            sugBeginTrans()

            shortView = ContratoServicoMapper.MapToContratoViewModel(_dados)
            contrato = servico.Obter(shortView.CodigoUnidadeGestora, shortView.Ano, shortView.Numero, glbDataBasePAODBC, glbDatabaseMvtoODBC)

            If contrato Is Nothing Then
                CriarMensagemContratoNaoCadastrado(shortView)
            End If

            ' Only DataPublicacao comes from the input; all other fields keep their stored values.
            contrato.DataPublicacao = shortView.DataPublicacao
            servico.Atualizar(contrato, glbDataBasePAODBC, glbDatabaseMvtoODBC)

            sugCommitTrans()

            Return True
        Catch ex As Exception

            sugRollback()

            CriarMensagemRetorno(ex.Message)

            Return False
        End Try
    End Function

    ''' <summary>
    ''' Creates a contract amendment, posts its accounting and returns the stored amendment.
    ''' </summary>
    Public Function AdicionarTermoAditivo() As Boolean
        Dim objContrato As New clsContrato
        ' Mapped outside the Try, so an invalid input makes Executa's handler report it without
        ' any transaction or engine being started.
        Dim shortView As TermoAditivoContratoViewModel = ContratoServicoMapper.MapToTermoAditivoViewModel(_dados)
        Dim servico As IContratoServico = New ContratoServico(False)

        Try

            'Inicializando as Comprarias Contábeis
            glbMotorFinanceira = TryCast(fugInicializaEngrenagem(True), clsMotorRegras)

            supBeginTrans()

            ' Kept before the service call replaces shortView, so the direction of the amendment
            ' still comes from the input.
            Dim reduzValor As Boolean = shortView.EhReducaoValor
            shortView = servico.AdicionarTermoAditivo(shortView, glbDataBasePAODBC, glbDatabaseMvtoODBC)
            ' Accounts are left at zero for the engine event to decide; the amount is always
            ' posted as a positive value while ReduzValor carries the direction, e.g. Valor
            ' -1500.00 with a reduction posts 1500.00.
            Dim dadosContabilizacao = New ContratoContabilizacaoViewModel() With {.CodigoContaCredito = 0, .CodigoContaDebito = 0, .CodigoHistoricoPadrao = enumHistoricoPadrao.Contrato_TermoAditivo, .DataMovimento = Me.DataMovimento, .DescricaoComplementoHistorico = $"Contrato: {shortView.NumeroContrato} - Ano: {shortView.AnoContrato} - Termo: {shortView.Numero}",
                .EventoEngrenagem = enumEngrenagem.Eng063TermoAditivoContrato,
                .ReduzValor = reduzValor,
                .SistemaOrigem = enumSistemaOrigem.Integracao,
                .vlContabilizar = ConverteValorTermoAditivo(shortView.Valor)}

            Dim servicoContabilizacao = New ContratoContabilizacaoServico(objContrato, False)
            servicoContabilizacao.ContabilizarTermoAditivoContrato(shortView.CodigoUnidadeGestora, shortView.AnoContrato, shortView.NumeroContrato, shortView.Numero, dadosContabilizacao, glbDataBasePAODBC, glbDatabaseMvtoODBC)

            ' Reloaded so the return rows carry the amendment as persisted.
            shortView = servico.ObterTermoAditivo(shortView.CodigoUnidadeGestora, shortView.AnoContrato, shortView.NumeroContrato, shortView.Numero, glbDataBasePAODBC, glbDatabaseMvtoODBC)

            _retorno.LoadFromContainer(ContratoServicoMapper.MapToTermoAditivoContainerRetorno(shortView), "", False)

            supCommitTrans()

            Return True
        Catch ex As Exception

            supRollback()

            CriarMensagemRetorno(ex.Message)

            Return False
        Finally
            'Finalizando a liberação da Engrenagem
            sugFinalizaEngrenagem(Nothing)
        End Try

    End Function

    ''' <summary>
    ''' Atualiza no banco de dados as informações passadas em "parDados"
    ''' </summary>
    Public Function AlterarTermoAditivo() As Boolean

        ' Uses a different service from the other amendment commands, disposed by Using; there is
        ' no transaction, accounting or local error handling, so exceptions reach Executa's catch.
        Using servico As ITermoAditivoContratoServico = New TermoAditivoContratoServico(False)
            Dim viewModel As TermoAditivoContratoViewModel = ContratoServicoMapper.MapToTermoAditivoViewModel(_dados)
            Dim resultado As Boolean = servico.Atualizar(viewModel, glbDataBasePAODBC)

            ' Passes the service result straight back as the command result.
            Return resultado
        End Using

    End Function

    ''' <summary>
    ''' Deletes an amendment, first posting the reversal of its value as a reduction.
    ''' </summary>
    Public Function ExcluirTermoAditivo() As Boolean
        Dim objContrato As New clsContrato
        Dim servico As IContratoServico = New ContratoServico(False)

        Try
            'Inicializando as Engrenagens Contábeis
            glbMotorFinanceira = TryCast(fugInicializaEngrenagem(True), clsMotorRegras)

            ' Amendment keys come from the raw container fields, with nrTermoAditivo read as text.
            Dim shortView As TermoAditivoContratoViewModel = servico.ObterTermoAditivo(_dados.FieldByName("cdUnidadeGestora").AsInteger, _dados.FieldByName("dtAnoContratoInicial").AsInteger, _dados.FieldByName("nrContratoInicial").AsString, _dados.FieldByName("nrTermoAditivo").AsString, glbDataBasePAODBC, glbDatabaseMvtoODBC)

            ' Uses the stored amendment value unchanged and always ReduzValor = True, so removing
            ' the amendment lowers the contract total by that amount.
            Dim dadosContabilizacao = New ContratoContabilizacaoViewModel() With {.CodigoContaCredito = 0, .CodigoContaDebito = 0, .CodigoHistoricoPadrao = enumHistoricoPadrao.Contrato_TermoAditivo, .DataMovimento = Me.DataMovimento, .DescricaoComplementoHistorico = $"Contrato: {shortView.NumeroContrato} - Ano {shortView.AnoContrato} (redução de valor)", .ReduzValor = True, .vlContabilizar = shortView.Valor}

            sugBeginTrans()

            Dim servicoContabilizacao As IContratoContabilizacaoServico = New ContratoContabilizacaoServico(objContrato, False)
            ' Accounting runs before removal so it receives the amendment still in the database;
            ' both share the transaction.
            servicoContabilizacao.ContabilizarExclusaoTermoAditivoContrato(shortView, dadosContabilizacao, glbDataBasePAODBC, glbDatabaseMvtoODBC)
            servico.RemoverTermoAditivo(shortView.CodigoUnidadeGestora, shortView.AnoContrato, shortView.NumeroContrato, shortView.Numero, glbDataBasePAODBC)

            sugCommitTrans()

            Return True
        Catch ex As Exception

            sugRollback()

            CriarMensagemRetorno(ex.Message)

            Return False
        Finally
            'Finalizando as Engrenagens Contábeis
            sugFinalizaEngrenagem(Nothing)
        End Try
    End Function

    ''' <summary>
    ''' Returns one amendment, or True with no rows when it does not exist.
    ''' </summary>
    Public Function ObterTermoAditivo() As Boolean
        Dim servico As IContratoServico = New ContratoServico(False)

        Dim shortView As TermoAditivoContratoViewModel = servico.ObterTermoAditivo(_dados.FieldByName("cdUnidadeGestora").AsInteger, _dados.FieldByName("dtAnoContratoInicial").AsInteger, _dados.FieldByName("nrContratoInicial").AsString, _dados.FieldByName("nrTermoAditivo").AsString, glbDataBasePAODBC, glbDatabaseMvtoODBC)

        If shortView Is Nothing Then
            Return True
        End If

        _retorno.LoadFromContainer(ContratoServicoMapper.MapToTermoAditivoContainerRetorno(shortView), "", False)

        Return True
    End Function

    ''' <summary>
    ''' Returns all amendments, one row each; an empty list gives True and no rows.
    ''' </summary>
    Public Function ObterTodosTermosAditivos() As Boolean
        Dim retorno As New clsContainer
        Dim servico As IContratoServico = New ContratoServico(False)

        Dim shortView As ICollection(Of TermoAditivoContratoViewModel) = servico.ObterTodosTermos(glbDataBasePAODBC)

        If shortView.Count = 0 Then
            Return True
        End If

        ' Builds the full set in the local container before a single load into _retorno.
        For Each elemento In shortView
            retorno.LoadFromContainer(ContratoServicoMapper.MapToTermoAditivoContainerRetorno(elemento), "", True)
        Next

        _retorno.LoadFromContainer(retorno, "", False)

        Return True
    End Function

    ''' <summary>
    ''' Absolute value of the amount: -250.00 gives 250.00, 0 and positive values are returned
    ''' unchanged.
    ''' </summary>
    Private Function ConverteValorTermoAditivo(valor As Decimal) As Decimal
        If (valor >= 0) Then
            Return valor
        End If

        Return valor * -1
    End Function

    ''' <summary>
    ''' Changes only the publication date of a stored amendment, inside one transaction that covers
    ''' both the read and the update.
    ''' </summary>
    Private Function AtualizarDataPublicacaoTermoAditivo() As Boolean
        Dim servico As IContratoServico = New ContratoServico(False)
        Dim shortView As TermoAditivoContratoViewModel
        Dim termo As TermoAditivoContratoViewModel

        Try
            sugBeginTrans()

            shortView = ContratoServicoMapper.MapToTermoAditivoViewModel(_dados)
            termo = servico.ObterTermoAditivo(shortView.CodigoUnidadeGestora, shortView.AnoContrato, shortView.NumeroContrato, shortView.Numero, glbDataBasePAODBC, glbDatabaseMvtoODBC)

            If termo Is Nothing Then
                CriarMensagemTermoAditivoNaoCadastrado(shortView)
            End If

            ' Only DataPublicacao comes from the input; the amendment's other stored fields are
            ' saved as read.
            termo.DataPublicacao = shortView.DataPublicacao
            servico.AtualizarTermoAditivo(termo, glbDataBasePAODBC, glbDatabaseMvtoODBC)

            sugCommitTrans()

            Return True
        Catch ex As Exception

            sugRollback()

            CriarMensagemRetorno(ex.Message)

            Return False
        End Try
    End Function

End Class
