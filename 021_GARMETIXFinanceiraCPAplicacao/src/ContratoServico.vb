' Manages contracts and their additive terms: it checks incoming view models, builds or maps
' domain objects, loads related records through DAOs, stores them and maps the results back to
' view models with AutoMapper's static Mapper. All DAOs sit in Shared fields created from two
' factories, one for this module's data layer and one for the common Financeira data layer, so
' every instance uses the same DAO objects. Each public method receives DAODatabase handles: PPA
' for contract, term, supplier and contracting-type data, and CPE for unidade gestora, movement
' parameters, movements and balances. Write methods keep a fixed order: integrity check,
' dependency loading, validator construction, persistence, then mapping.
Imports GARMETIX.Financeira.CP.Dados
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports FluentValidation
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports AutoMapper

Public Class ContratoServico
    Implements IContratoServico

    ''' <summary>
    ''' Default provider key. Shared field initialisers run once, in the order they are written, so
    ''' this value must stay above the factory fields that read it.
    ''' </summary>
    Private Shared provider As String = "ado.net"

    ''' <summary>
    ''' Factory for this module's DAOs. The second factory, on the next line, serves the common
    ''' Financeira data layer.
    ''' </summary>
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared factoryDados As Financeira.Dados.IDaoFactory = Financeira.Dados.DaoFactories.GetFactory(provider)

    ''' <summary>
    ''' The DAO fields below are Shared and filled once, at type initialisation, from the default
    ''' factories. Only the mock constructor replaces them, and that replacement then applies to
    ''' every instance in the process.
    ''' </summary>
    Shared _contratoDAO As IContratoDAO = factory.ContratoDAO
    Shared _termoAditivoDAO As ITermoAditivoContratoDAO = factory.TermoAditivoContratoDAO
    Shared _movimentoContratoDAO As IContratoMovimentoDAO = factory.ContratoMovimentoDAO
    Shared _saldoContratoDAO As IContratoSaldoDAO = factory.ContratoSaldoDAO
    Shared _saldoTermoAditivoContratoDAO As ITermoAditivoContratoSaldoDAO = factory.TermoAditivoContratoSaldoDAO
    Shared _unidadeGestoraDAO As Financeira.Dados.IUnidadeGestoraDao = factoryDados.UnidadeGestoraDao
    Shared _tipoContratacaoDAO As Financeira.Dados.ITipoContratacaoDAO = factoryDados.TipoContratacaoDao
    Shared _fornecedorDAO As Financeira.Dados.IFornecedorDAO = factoryDados.FornecedorDAO
    Shared _parametrosMovimentoDAO As Financeira.Dados.IParametrosMovimentoDao = factoryDados.ParametrosMovimentoDao

    ''' <summary>
    ''' With dataProviderMock = True, the provider key is read from the "DataProviderMock" app
    ''' setting of this assembly's own config file, and all DAO fields are rebuilt from it. With
    ''' False, the Shared defaults stay in place.
    ''' </summary>
    Public Sub New(Optional dataProviderMock As Boolean = False)
        If dataProviderMock = True Then
            ' The config file opened is the one next to the executing assembly, not the host
            ' application's config.
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly.Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            factoryDados = Financeira.Dados.DaoFactories.GetFactory(provider)
            _contratoDAO = factory.ContratoDAO
            _termoAditivoDAO = factory.TermoAditivoContratoDAO
            _unidadeGestoraDAO = factoryDados.UnidadeGestoraDao
            _tipoContratacaoDAO = factoryDados.TipoContratacaoDao
            _fornecedorDAO = factoryDados.FornecedorDAO
            _parametrosMovimentoDAO = factoryDados.ParametrosMovimentoDao
            _movimentoContratoDAO = factory.ContratoMovimentoDAO
            _saldoContratoDAO = factory.ContratoSaldoDAO
            _saldoTermoAditivoContratoDAO = factory.TermoAditivoContratoSaldoDAO
        End If
        ' Every method that calls Mapper.Map depends on these mappings, so they are registered on
        ' each construction, not only the first.
        AutoMapperConfig.InicializarAutoMapperContrato()
        AutoMapperConfig.InicializarAutoMapperTermoAditivoContrato()
    End Sub

    ''' <summary>
    ''' Builds a new contract through ContratoBuilder instead of mapping the view model, so only the
    ''' fields passed to the builder reach the domain object. FluentValidation failures are rethrown
    ''' as ContratoException; other exceptions pass through unchanged.
    ''' </summary>
    Public Function Adicionar(parContrato As ContratoViewModel, parDataBasePPA As DAODatabase, parDataBaseCPE As DAODatabase) As ContratoViewModel Implements IContratoServico.Adicionar
        Try

            Dim validarContrato As New ValidarIntegridadeContrato(_unidadeGestoraDAO, _fornecedorDAO, _tipoContratacaoDAO, _contratoDAO, _parametrosMovimentoDAO, parContrato, parDataBasePPA, parDataBaseCPE)
            ' Runs before any dependency is loaded, so a rejected contract never reaches the
            ' builder or the DAO.
            validarContrato.ValidarInclusao()

            ' The unidade gestora comes from the CPE database. Contracting type and supplier come
            ' from PPA.
            Dim unidadeGestora As Financeira.Dominio.UnidadeGestora = _unidadeGestoraDAO.Obter(parContrato.CodigoUnidadeGestora, parDataBaseCPE, False, False)
            Dim tpContratacao = _tipoContratacaoDAO.Obter(parContrato.CodigoTipoContratacao, parDataBasePPA)
            ' The supplier is looked up under ParametrosSistema.UGCriacao, not the contract's own
            ' unidade gestora. Obter and ObterTodos use the contract's unit for this lookup.
            Dim fornecedor = _fornecedorDAO.Obter(ParametrosSistema.UGCriacao, parContrato.CodigoFornecedor, parDataBasePPA)
            Dim parametrosMovimento = _parametrosMovimentoDAO.Obter(parDataBaseCPE)

            'Montando o objeto Contrato e Validando
            Dim contratoDominio As Contrato = New ContratoBuilder(unidadeGestora, parContrato.Ano, parContrato.Numero).
                                    ComTipoContratacao(tpContratacao).
                                    ComFornecedor(fornecedor).
                                    ComDataAssinatura(parContrato.DataAssinatura).
                                    ComDataPublicacao(parContrato.DataPublicacao).
                                    ComDataRescisao(parContrato.DataRescisao).
                                    ComDescricao(parContrato.DescricaoObjeto).
                                    ComProcessoAdministrativo(parContrato.AnoProcessoAdministrativo, parContrato.NumeroProcessoAdministrativo).
                                    ComProcessoCompra(parContrato.AnoProcesso, parContrato.NumeroProcesso).
                                    ComVigencia(parContrato.DataInicioVigencia, parContrato.DataTermino).
                                    ComValores(parContrato.vlGarantia, parContrato.vlContratoInicial).
                                    ComFonteRecurso(parContrato.CodigoFonteRecurso).
                                    ComCodigoAplicacao(parContrato.CodigoAplicacao).
                                    VinculadoComArrecadacaoReceita(parContrato.VinculadoArrecadacaoReceita).
                                    ComSistemaOrigem(parContrato.SistemaOrigem).
                                    Build()

            Dim _validador As New ValidarContratoServico(contratoDominio, ParametrosSistema.UFPrefeitura, ParametrosSistema.Exercicio, parametrosMovimento)
            ' The local variable is replaced by the object the DAO returns, so the returned view
            ' model reflects what the DAO produced rather than the built object.
            contratoDominio = _contratoDAO.Adicionar(contratoDominio, parDataBasePPA)

            Return Mapper.Map(Of Dominio.Contrato, ContratoViewModel)(contratoDominio)

        Catch ex As ValidationException
            ' Wraps the validation failure so callers only need to handle ContratoException for
            ' rule violations.
            Throw New ContratoException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Unlike Adicionar, the domain object is mapped straight from the view model, and its related
    ''' objects are then reloaded from the databases before persisting.
    ''' </summary>
    Public Function Atualizar(parContrato As ContratoViewModel, parDataBasePPA As DAODatabase, parDataBaseCPE As DAODatabase) As ContratoViewModel Implements IContratoServico.Atualizar
        Try

            '' VALIDAÇÃO
            Dim validarContrato As New ValidarIntegridadeContrato(_unidadeGestoraDAO, _fornecedorDAO, _tipoContratacaoDAO, _contratoDAO, _parametrosMovimentoDAO, parContrato, parDataBasePPA, parDataBaseCPE)
            ' Uses the alteration rules rather than the inclusion rules used by Adicionar.
            validarContrato.ValidarAlteracao()

            '' TRANSFORMANDO EM ENTIDADE DE DOMINIO PARA CHAMAR A CAMADA DE DADOS
            Dim contratoDominio As Dominio.Contrato = Mapper.Map(Of ContratoViewModel, Dominio.Contrato)(parContrato)
            ' SistemaOrigem is always taken from the stored contract, so any value sent by the
            ' caller is discarded. If no stored contract is found, reading SistemaOrigem raises
            ' NullReferenceException, which is not turned into ContratoException.
            contratoDominio.SistemaOrigem = _contratoDAO.Obter(contratoDominio.CodigoUnidadeGestora, contratoDominio.Ano, contratoDominio.Numero, parDataBasePPA).SistemaOrigem
            '' ' AQUI PRECISA FAZER O OBTER DE TODAS AS DEPENDENCIAS
            contratoDominio.UnidadeGestora = _unidadeGestoraDAO.Obter(contratoDominio.CodigoUnidadeGestora, parDataBaseCPE, False, False)
            ' These lookups replace whatever the mapper put into the navigation properties, so the
            ' domain object carries database values, not view-model values.
            contratoDominio.TipoContratacao = _tipoContratacaoDAO.Obter(contratoDominio.CodigoTipoContratacao, parDataBasePPA)
            contratoDominio.Fornecedor = _fornecedorDAO.Obter(ParametrosSistema.UGCriacao, parContrato.CodigoFornecedor, parDataBasePPA)
            ' Terms are fetched by the Id that came from the view model. Movements and balance, on
            ' the next lines, are keyed by unidade gestora, year and number in CPE.
            contratoDominio.TermosAditivos = _termoAditivoDAO.ObterPorContrato(contratoDominio.Id, parDataBasePPA)
            contratoDominio.Movimento = _movimentoContratoDAO.ObterMovimentacaoContrato(contratoDominio.CodigoUnidadeGestora, contratoDominio.Ano, contratoDominio.Numero, parDataBaseCPE)
            contratoDominio.Saldo = _saldoContratoDAO.ObterSaldoContrato(contratoDominio.CodigoUnidadeGestora, contratoDominio.Ano, contratoDominio.Numero, parDataBaseCPE)

            Dim parametrosMovimento = _parametrosMovimentoDAO.Obter(parDataBaseCPE)

            '' VALIDAÇÃO DE DOMINIO
            Dim _validador As New ValidarContratoServico(contratoDominio, ParametrosSistema.UFPrefeitura, ParametrosSistema.Exercicio, parametrosMovimento)

            '' PERSISTE OS DADOS
            _contratoDAO.Atualizar(contratoDominio, parDataBasePPA)

            '' RETORNO DO OBJETO
            Return Mapper.Map(Of Dominio.Contrato, ContratoViewModel)(contratoDominio)

        Catch ex As ValidationException
            Throw New ContratoException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Deletion is refused while the contract has any additive term.
    ''' </summary>
    Public Function Remover(parUnidadeGestora As Integer, parAnoContrato As Integer, parNumeroContrato As String, parDataBasePPA As DAODatabase) As Boolean Implements IContratoServico.Remover
        ' Uses the key-based overload of ObterPorContrato. The other methods use the Id-based one.
        If _termoAditivoDAO.ObterPorContrato(parUnidadeGestora, parAnoContrato, parNumeroContrato, parDataBasePPA).Count > 0 Then
            ' Raised as ValidacaoException, not ContratoException, so callers must handle both
            ' types.
            Throw New ValidacaoException("Não é possível excluir contrato que possua termos aditivos.")
        End If

        ' The result of the DAO is returned unchanged.
        Return _contratoDAO.Remover(parUnidadeGestora, parAnoContrato, parNumeroContrato, parDataBasePPA)
    End Function

    ''' <summary>
    ''' Returns Nothing when no contract matches the key. Otherwise it fills every related object
    ''' before mapping.
    ''' </summary>
    Public Function Obter(parUnidadeGestora As Integer, parAnoContrato As Integer, parNumeroContrato As String, parDataBasePPA As DAODatabase, parDataBaseCPE As DAODatabase) As ContratoViewModel Implements IContratoServico.Obter
        Dim _contrato As Dominio.Contrato = _contratoDAO.Obter(parUnidadeGestora, parAnoContrato, parNumeroContrato, parDataBasePPA)
        If _contrato Is Nothing Then Return Nothing

        '' AQUI PRECISA FAZER O OBTER DE TODAS AS DEPENDENCIAS
        _contrato.UnidadeGestora = _unidadeGestoraDAO.Obter(_contrato.CodigoUnidadeGestora, parDataBaseCPE, False, False)
        ' The supplier is read under the contract's own unidade gestora here, unlike the write
        ' methods, which use UGCriacao.
        _contrato.Fornecedor = _fornecedorDAO.Obter(_contrato.CodigoUnidadeGestora, _contrato.CodigoFornecedor, parDataBasePPA)
        _contrato.TipoContratacao = _tipoContratacaoDAO.Obter(_contrato.CodigoTipoContratacao, parDataBasePPA)
        _contrato.TermosAditivos = _termoAditivoDAO.ObterPorContrato(_contrato.Id, parDataBasePPA)
        _contrato.Movimento = _movimentoContratoDAO.ObterMovimentacaoContrato(_contrato.CodigoUnidadeGestora, _contrato.Ano, _contrato.Numero, parDataBaseCPE)
        _contrato.Saldo = _saldoContratoDAO.ObterSaldoContrato(_contrato.CodigoUnidadeGestora, _contrato.Ano, _contrato.Numero, parDataBaseCPE)

        Return Mapper.Map(Of Contrato, ContratoViewModel)(_contrato)
    End Function

    ''' <summary>
    ''' Performs six related lookups for each contract. For example, 10 contracts cost 1 list query
    ''' plus 60 lookups, 61 DAO calls in all.
    ''' </summary>
    Public Function ObterTodos(parDataBasePPA As DAODatabase, parDataBaseCPE As DAODatabase) As ICollection(Of ContratoViewModel) Implements IContratoServico.ObterTodos
        Dim _contratoViewModel As ContratoViewModel
        Dim _listaContrato As List(Of ContratoViewModel) = New List(Of ContratoViewModel)

        For Each _contrato As Contrato In _contratoDAO.ObterTodos(parDataBasePPA)
            '' AQUI PRECISA FAZER O OBTER DE TODAS AS DEPENDENCIAS
            _contrato.UnidadeGestora = _unidadeGestoraDAO.Obter(_contrato.CodigoUnidadeGestora, parDataBaseCPE, False, False)
            _contrato.Fornecedor = _fornecedorDAO.Obter(_contrato.CodigoUnidadeGestora, _contrato.CodigoFornecedor, parDataBasePPA)
            _contrato.TipoContratacao = _tipoContratacaoDAO.Obter(_contrato.CodigoTipoContratacao, parDataBasePPA)
            _contrato.TermosAditivos = _termoAditivoDAO.ObterPorContrato(_contrato.Id, parDataBasePPA)
            _contrato.Movimento = _movimentoContratoDAO.ObterMovimentacaoContrato(_contrato.CodigoUnidadeGestora, _contrato.Ano, _contrato.Numero, parDataBaseCPE)
            _contrato.Saldo = _saldoContratoDAO.ObterSaldoContrato(_contrato.CodigoUnidadeGestora, _contrato.Ano, _contrato.Numero, parDataBaseCPE)

            _contratoViewModel = Mapper.Map(Of Contrato, ContratoViewModel)(_contrato)
            _listaContrato.Add(_contratoViewModel)
        Next

        Return _listaContrato
    End Function

    ''' <summary>
    ''' Existence is decided by the key of unidade gestora, year and number only.
    ''' </summary>
    Public Function ExisteContrato(parContrato As ContratoViewModel, parDataBasePPA As DAODatabase) As Boolean Implements IContratoServico.ExisteContrato
        Return _contratoDAO.ExisteContrato(parContrato.CodigoUnidadeGestora, parContrato.Ano, parContrato.Numero, parDataBasePPA)
    End Function

#Region "Metodos de Termos Aditivos"

    ''' <summary>
    ''' Atualiza a data de término do contrato. esta data refere à data final de vigencia do contrato, somada a quantidade de dias do termo aditivo
    ''' </summary>
    ''' <returns>Boolean</returns>
    Private Function AtualizarDataTerminoContrato(parCodigoUnidadeGestora As Short, parAnoContrato As Short, parNumeroContrato As String, parDataTerminoTermoAditivo As Date, parDataBasePPA As DAODatabase) As Boolean
        ' Passes the term's end date through unchanged as the contract's new end date. No day
        ' count is added here.
        Return _contratoDAO.AtualizarDataTerminoContrato(parCodigoUnidadeGestora, parAnoContrato, parNumeroContrato, parDataTerminoTermoAditivo, parDataBasePPA)
    End Function

    ''' <summary>
    ''' Requires the parent contract to exist. The new term's end date becomes the contract's end
    ''' date.
    ''' </summary>
    Public Function AdicionarTermoAditivo(parTermoAditivo As TermoAditivoContratoViewModel, parDataBasePPA As DAODatabase, parDataBaseCPE As DAODatabase) As TermoAditivoContratoViewModel Implements IContratoServico.AdicionarTermoAditivo
        ' This mapping sits outside the Try, so its errors are never wrapped as ContratoException.
        Dim _termoAditivo As Dominio.TermoAditivoContrato = Mapper.Map(Of TermoAditivoContratoViewModel, Dominio.TermoAditivoContrato)(parTermoAditivo)

        Try
            ' Goes through Obter, so the contract arrives as a view model with every dependency
            ' loaded.
            Dim contratoExistente = Obter(parTermoAditivo.CodigoUnidadeGestora, parTermoAditivo.AnoContrato, parTermoAditivo.NumeroContrato, parDataBasePPA, parDataBaseCPE)

            If (contratoExistente Is Nothing) Then
                ' A missing contract raises ArgumentNullException, which the Catch below does not
                ' wrap.
                Throw New ArgumentNullException("Contrato não encontrado.")
            End If

            Dim parametrosMovimento = _parametrosMovimentoDAO.Obter(parDataBaseCPE)

            ' The view model is mapped back into a domain contract, which becomes the parent of
            ' the new term.
            _termoAditivo.Contrato = Mapper.Map(Of ContratoViewModel, Dominio.Contrato)(contratoExistente)

            ' Terms are reloaded from the DAO and attached to that domain copy, so the contract
            ' handed to the validator carries the terms currently stored.
            _termoAditivo.Contrato.TermosAditivos = _termoAditivoDAO.ObterPorContrato(contratoExistente.Id, parDataBasePPA)

            Dim _validador As New ValidarTermoAditivoContratoServico(_termoAditivo, ParametrosSistema.Exercicio, parametrosMovimento)
            ' The term is stored before the contract's end date is changed. If the date update
            ' then fails, the stored term is not undone here.
            _termoAditivo = _termoAditivoDAO.Adicionar(_termoAditivo, parDataBasePPA)

            If Not AtualizarDataTerminoContrato(parTermoAditivo.CodigoUnidadeGestora, parTermoAditivo.AnoContrato, parTermoAditivo.NumeroContrato, parTermoAditivo.DataTermino, parDataBasePPA) Then
                ' A False result is handed to TratamentoExcecoes with this message instead of
                ' being thrown from here.
                Call TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível atualizar a data de término do contrato.")
            End If

            'retorno do objeto
            Return Mapper.Map(Of Dominio.TermoAditivoContrato, TermoAditivoContratoViewModel)(_termoAditivo)

        Catch ex As ValidationException
            Throw New ContratoException(ex)
        End Try
    End Function

    ''' <summary>
    ''' No parent contract is loaded here. The term is mapped, validated and stored, and the
    ''' contract's end date is then overwritten with the term's end date.
    ''' </summary>
    Public Function AtualizarTermoAditivo(parTermoAditivo As TermoAditivoContratoViewModel, parDataBasePPA As DAODatabase, parDataBaseCPE As DAODatabase) As TermoAditivoContratoViewModel Implements IContratoServico.AtualizarTermoAditivo

        Try
            Dim _termoAditivo As Dominio.TermoAditivoContrato = Mapper.Map(Of TermoAditivoContratoViewModel, Dominio.TermoAditivoContrato)(parTermoAditivo)
            Dim parametrosMovimento = _parametrosMovimentoDAO.Obter(parDataBaseCPE)

            Dim _validador As New ValidarTermoAditivoContratoServico(_termoAditivo, ParametrosSistema.Exercicio, parametrosMovimento)
            _termoAditivoDAO.Atualizar(_termoAditivo, parDataBasePPA)

            If Not AtualizarDataTerminoContrato(parTermoAditivo.CodigoUnidadeGestora, parTermoAditivo.AnoContrato, parTermoAditivo.NumeroContrato, parTermoAditivo.DataTermino, parDataBasePPA) Then
                Call TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível atualizar a data de término do contrato.")
            End If

            ' Returns the caller's view model as received, not a version read back after the
            ' update.
            Return parTermoAditivo

        Catch ex As ValidationException
            Throw New ContratoException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Only the term is removed. The contract's end date is left as it is.
    ''' </summary>
    Public Function RemoverTermoAditivo(parUnidadeGestora As Integer, parAnoContrato As Integer, parNumeroContrato As String, parNumeroTermoAditivo As String, parDataBasePPA As DAODatabase) As Boolean Implements IContratoServico.RemoverTermoAditivo
        Return _termoAditivoDAO.Remover(parUnidadeGestora, parAnoContrato, parNumeroContrato, parNumeroTermoAditivo, parDataBasePPA)
    End Function

    Public Function ObterTodosTermos(parDataBasePPA As DAODatabase) As ICollection(Of TermoAditivoContratoViewModel) Implements IContratoServico.ObterTodosTermos
        ' Maps the whole list in one call, without attaching contract or balance data, unlike
        ' ObterTermoAditivo.
        Return Mapper.Map(Of IEnumerable(Of TermoAditivoContratoViewModel))(_termoAditivoDAO.ObterTodos(parDataBasePPA))
    End Function

    Public Function ExisteTermoAditivoContrato(parTermoAditivo As TermoAditivoContratoViewModel, parDataBasePPA As DAODatabase) As Boolean Implements IContratoServico.ExisteTermoAditivoContrato
        Return _termoAditivoDAO.ExisteTermoAditivoContrato(parTermoAditivo.CodigoUnidadeGestora, parTermoAditivo.AnoContrato, parTermoAditivo.NumeroContrato, parTermoAditivo.Numero, parDataBasePPA)
    End Function

    Public Function ObterTermoAditivo(parUnidadeGestora As Integer, parAnoContrato As Integer, parNumeroContrato As String, parNumeroTermoAditivo As String, parDataBasePPA As DAODatabase, parDataBaseCPE As DAODatabase) As TermoAditivoContratoViewModel Implements IContratoServico.ObterTermoAditivo
        Dim _termoAditivoContrato As Dominio.TermoAditivoContrato = _termoAditivoDAO.Obter(parUnidadeGestora, parAnoContrato, parNumeroContrato, parNumeroTermoAditivo, parDataBasePPA)
        ' When no term is found, the Nothing value goes straight to the mapper, and no contract or
        ' balance is loaded.
        If _termoAditivoContrato Is Nothing Then Return Mapper.Map(Of Dominio.TermoAditivoContrato, TermoAditivoContratoViewModel)(_termoAditivoContrato)

        ' The parent contract is loaded without its dependencies, and its key is then used to read
        ' the term's balance from CPE.
        _termoAditivoContrato.Contrato = _contratoDAO.Obter(parUnidadeGestora, parAnoContrato, parNumeroContrato, parDataBasePPA)
        _termoAditivoContrato.Saldo = _saldoTermoAditivoContratoDAO.ObterSaldoTermoAditivo(_termoAditivoContrato.Contrato.CodigoUnidadeGestora, _termoAditivoContrato.Contrato.Ano, _termoAditivoContrato.Contrato.Numero, _termoAditivoContrato.Numero, parDataBaseCPE)

        Return Mapper.Map(Of Dominio.TermoAditivoContrato, TermoAditivoContratoViewModel)(_termoAditivoContrato)
    End Function

#End Region

#Region "Novos Métodos da Task 270"
    ''' <summary>
    ''' The allowed codes depend on ParametrosSistema.UFPrefeitura. For example, code 12 gives True
    ''' in any state other than "SP" and False for "SP", while code 5 gives False everywhere.
    ''' </summary>
    Public Function EhTipoContratacaoPermitidoIntegracao(codigoTipoContratacao As Integer) As Boolean
        Dim lista As Integer()
        If ParametrosSistema.UFPrefeitura = "SP" Then
            lista = {1, 2, 3, 4, 11}
        Else
            lista = {1, 2, 3, 4, 11, 12, 17, 18} ' 19/05/2021 - ADICIONA TIPO 12 (TERMO DE CREDENCIAMENTO)
        End If

        Return lista.Contains(codigoTipoContratacao)
    End Function
#End Region

End Class
