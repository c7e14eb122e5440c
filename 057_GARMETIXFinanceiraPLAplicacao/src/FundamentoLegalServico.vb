' Application service for FundamentoLegal records: each public method forwards to one DAO obtained
' from a factory and converts between the domain entity and its view model with AutoMapper, in one
' or both directions. The provider name, factory and DAO live in Shared fields. They are first
' built with the "ado.net" provider and are replaced for every instance whenever any instance is
' constructed in mock mode. The constructor registers the AutoMapper maps that the conversion
' calls rely on. Adicionar and Atualizar validate the entity before touching the DAO, and changing
' the main UG also writes a system log entry through LogSistemaServico.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.PL.Dados
Imports GARMETIX.Financeira.Aplicacao
Imports System.Collections.Generic
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils

Public Class FundamentoLegalServico
    Implements IFundamentoLegalServico

#Region "Construtor"
    ''' <summary>
    ''' These fields are Shared, so every instance uses the same provider name, factory and DAO.
    ''' Their initializers run once, when the type is first used.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared fundamentoLegalDao As IFundamentoLegalDao = factory.FundamentoLegalDao

    ''' <summary>
    ''' With dataProviderMock True, the provider name is read from the DataProviderMock app setting
    ''' and the shared factory and DAO are rebuilt from it, so instances created earlier switch to
    ''' that DAO too. With False, the current shared DAO is kept as it is, even if an earlier
    ''' instance already switched it.
    ''' </summary>
    Public Sub New(Optional dataProviderMock As Boolean = False)

        If dataProviderMock Then
            ' Opens the .config file that sits next to this assembly's own location, so the
            ' DataProviderMock key must be in that file. If the key is missing, Settings(...)
            ' yields Nothing and reading .Value fails.
            Dim config As Configuration.Configuration = Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly().Location)
            provider = config.AppSettings.Settings("DataProviderMock").Value

            factory = DaoFactories.GetFactory(provider)
            fundamentoLegalDao = factory.FundamentoLegalDao
        End If

        ' Both the FundamentoLegal and Ementa maps are registered on every construction, whether
        ' or not mock mode is used.
        AutoMapperConfig.InicializarAutoMapperFundamentoLegal()        'Inicializa o AutoMapper
        AutoMapperConfig.InicializarAutoMapperEmenta()
    End Sub


    ''' <summary>
    ''' The Obter overloads differ only in the lookup keys they forward to the matching DAO
    ''' overload. Each one maps the single entity the DAO returns into a view model, and any
    ''' parCondicaoSQL text is passed on unchanged.
    ''' </summary>
    Public Function Obter(parid As Integer, parDataBasePPA As DAODatabase) As FundamentoLegalViewModel Implements IFundamentoLegalServico.Obter
        Return AutoMapper.Mapper.Map(Of FundamentoLegal, FundamentoLegalViewModel)(fundamentoLegalDao.Obter(parid, parDataBasePPA))
    End Function
    Public Function Obter(parcdUnidadeGestora As Short, parnrFundamentoLegal As String, partipo As TipoFundamentoLegalEnum, parcdEmenta As Short, pardtCriacao As Date, parCondicaoSQL As String, parDataBasePPA As DAODatabase) As FundamentoLegalViewModel Implements IFundamentoLegalServico.Obter
        Return AutoMapper.Mapper.Map(Of FundamentoLegal, FundamentoLegalViewModel)(fundamentoLegalDao.Obter(parcdUnidadeGestora, parnrFundamentoLegal, partipo, parcdEmenta, pardtCriacao, parCondicaoSQL, parDataBasePPA))
    End Function
    Public Function Obter(parcdUnidadeGestora As Short, parnrFundamentoLegal As String, partipo As TipoFundamentoLegalEnum, parcdEmenta As Short, parCondicaoSQL As String, parDataBasePPA As DAODatabase) As FundamentoLegalViewModel Implements IFundamentoLegalServico.Obter
        Return AutoMapper.Mapper.Map(Of FundamentoLegal, FundamentoLegalViewModel)(fundamentoLegalDao.Obter(parcdUnidadeGestora, parnrFundamentoLegal, partipo, parcdEmenta, parCondicaoSQL, parDataBasePPA))
    End Function
    Public Function Obter(parcdUnidadeGestora As Short, parnrFundamentoLegal As String, partipo As TipoFundamentoLegalEnum, parcdEmenta As Short, pardtCriacao As Date, parDataBasePPA As DAODatabase) As FundamentoLegalViewModel Implements IFundamentoLegalServico.Obter
        Return AutoMapper.Mapper.Map(Of FundamentoLegal, FundamentoLegalViewModel)(fundamentoLegalDao.Obter(parcdUnidadeGestora, parnrFundamentoLegal, partipo, parcdEmenta, pardtCriacao, parDataBasePPA))
    End Function
    Public Function Obter(parcdUnidadeGestora As Short, parnrFundamentoLegal As String, partipo As TipoFundamentoLegalEnum, parDataBasePPA As DAODatabase) As FundamentoLegalViewModel Implements IFundamentoLegalServico.Obter
        Return AutoMapper.Mapper.Map(Of FundamentoLegal, FundamentoLegalViewModel)(fundamentoLegalDao.Obter(parcdUnidadeGestora, parnrFundamentoLegal, partipo, parDataBasePPA))
    End Function

    Public Function Obter(parcdUnidadeGestora As Short, parnrFundamentoLegal As String, partipo As TipoFundamentoLegalEnum, parcdEmenta As Short, parDataBasePPA As DAODatabase) As FundamentoLegalViewModel Implements IFundamentoLegalServico.Obter
        Return AutoMapper.Mapper.Map(Of FundamentoLegal, FundamentoLegalViewModel)(fundamentoLegalDao.Obter(parcdUnidadeGestora, parnrFundamentoLegal, partipo, parcdEmenta, parDataBasePPA))
    End Function

    Public Function Obter(parnrFundamentoLegal As String, partipo As TipoFundamentoLegalEnum, parcdEmenta As Short, pardtCriacao As Date, parDataBasePPA As DAODatabase) As FundamentoLegalViewModel Implements IFundamentoLegalServico.Obter
        Return AutoMapper.Mapper.Map(Of FundamentoLegal, FundamentoLegalViewModel)(fundamentoLegalDao.Obter(parnrFundamentoLegal, partipo, parcdEmenta, pardtCriacao, parDataBasePPA))
    End Function
#End Region

#Region "Consultar"

    ''' <summary>
    ''' Copies each entity from the DAO into a new list of view models, so an empty DAO result gives
    ''' an empty list. parCarregaListaUGsFundamento and parCondicaoSQL are only forwarded; what they
    ''' load or filter is decided by the DAO.
    ''' </summary>
    Public Function ObterTodos(parcdUnidadeGestora As Short, parCarregaListaUGsFundamento As Boolean, parCondicaoSQL As String, parDataBasePPA As VBLibrary.DAODatabase) As System.Collections.Generic.ICollection(Of FundamentoLegalViewModel) Implements IFundamentoLegalServico.ObterTodos
        Dim fundamentoLegalsModel As ICollection(Of FundamentoLegal) = fundamentoLegalDao.ObterTodos(parcdUnidadeGestora, parCarregaListaUGsFundamento, parCondicaoSQL, parDataBasePPA)
        Dim fundamentoLegalViewModels As New List(Of FundamentoLegalViewModel)

        For Each fundamentoLegalModel In fundamentoLegalsModel
            fundamentoLegalViewModels.Add(AutoMapper.Mapper.Map(Of FundamentoLegal, FundamentoLegalViewModel)(fundamentoLegalModel))
        Next

        Return fundamentoLegalViewModels
    End Function
    ''' <summary>
    ''' Same entity-to-view-model copy as ObterTodos, but for the report query, which takes only the
    ''' database.
    ''' </summary>
    Public Function ObterRelatorio(parDatabasePPA As DAODatabase) As ICollection(Of FundamentoLegalViewModel) Implements IFundamentoLegalServico.ObterRelatorio
        Dim fundamentoLegalsModel As ICollection(Of FundamentoLegal) = fundamentoLegalDao.ObterRelatorio(parDatabasePPA)
        Dim fundamentoLegalViewModels As New List(Of FundamentoLegalViewModel)

        For Each fundamentoLegalModel In fundamentoLegalsModel
            fundamentoLegalViewModels.Add(AutoMapper.Mapper.Map(Of FundamentoLegal, FundamentoLegalViewModel)(fundamentoLegalModel))
        Next

        Return fundamentoLegalViewModels
    End Function
#End Region

#Region "Adicionar/Atualizar/Remover"

    ''' <summary>
    ''' Maps the view model to an entity and validates it with EhValido. On failure, the caller's
    ''' own view model comes back with ValidationResult filled in and the DAO is never called. On
    ''' success, a new view model is built from the entity the DAO returns.
    ''' </summary>
    Public Function Adicionar(fundamentoLegalViewModel As FundamentoLegalViewModel, parDatabasePPA As VBLibrary.DAODatabase) As FundamentoLegalViewModel Implements IFundamentoLegalServico.Adicionar
        Dim fundamentoLegal As FundamentoLegal = AutoMapper.Mapper.Map(Of FundamentoLegalViewModel, FundamentoLegal)(fundamentoLegalViewModel)

        If (Not fundamentoLegal.EhValido()) Then
            fundamentoLegalViewModel.ValidationResult = fundamentoLegal.ValidationResult
            Return fundamentoLegalViewModel
        End If

        ' Reassigned from the DAO's return value, so the result reflects what the DAO handed back
        ' rather than the entity built from the input.
        fundamentoLegal = fundamentoLegalDao.Adicionar(fundamentoLegal, parDatabasePPA)
        Return AutoMapper.Mapper.Map(Of FundamentoLegal, FundamentoLegalViewModel)(fundamentoLegal)
    End Function

    ''' <summary>
    ''' Uses the same validation path as Adicionar. The result is mapped from the entity built from
    ''' the input, because the DAO's Atualizar only reports success as a Boolean.
    ''' </summary>
    Public Function Atualizar(fundamentoLegalViewModel As FundamentoLegalViewModel, parDatabasePPA As VBLibrary.DAODatabase) As FundamentoLegalViewModel Implements IFundamentoLegalServico.Atualizar
        Dim fundamentoLegal As FundamentoLegal = AutoMapper.Mapper.Map(Of FundamentoLegalViewModel, FundamentoLegal)(fundamentoLegalViewModel)

        If (Not fundamentoLegal.EhValido()) Then
            fundamentoLegalViewModel.ValidationResult = fundamentoLegal.ValidationResult
            Return fundamentoLegalViewModel
        End If

        ' A False from the DAO is passed to TratamentoExcecoes.sugRepassaMensagemExcecao with a
        ' fixed message. If that call returns normally, execution goes on and the mapped view
        ' model is still returned.
        If (Not fundamentoLegalDao.Atualizar(fundamentoLegal, parDatabasePPA)) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível atualizar o Fundamento Legal.")
        End If

        Return AutoMapper.Mapper.Map(Of FundamentoLegal, FundamentoLegalViewModel)(fundamentoLegal)
    End Function

    Public Function Remover(id As Integer, parDatabasePPA As VBLibrary.DAODatabase) As Boolean Implements IFundamentoLegalServico.Remover
        Return fundamentoLegalDao.Remover(id, parDatabasePPA)
    End Function

    ''' <summary>
    ''' Takes the year from ParametrosSistema.Exercicio. The overload below takes the year as an
    ''' argument and is otherwise the same; in both, parSql is forwarded to the DAO as given.
    ''' </summary>
    Public Function ConsultaFundamentoLegal(parSql As String, cdUnidadeGestora As Integer, parDatabasePPA As VBLibrary.DAODatabase) As FundamentoLegalViewModel Implements IFundamentoLegalServico.ConsultaFundamentoLegal
        Return AutoMapper.Mapper.Map(Of FundamentoLegal, FundamentoLegalViewModel)(fundamentoLegalDao.ConsultaFundamentoLegal(parSql, cdUnidadeGestora, ParametrosSistema.Exercicio, parDatabasePPA))
    End Function

    Public Function ConsultaFundamentoLegal(parSql As String, cdUnidadeGestora As Integer, parExercicio As Short, parDatabasePPA As DAODatabase) As FundamentoLegalViewModel Implements IFundamentoLegalServico.ConsultaFundamentoLegal
        Return AutoMapper.Mapper.Map(Of FundamentoLegal, FundamentoLegalViewModel)(fundamentoLegalDao.ConsultaFundamentoLegal(parSql, cdUnidadeGestora, parExercicio, parDatabasePPA))
    End Function

    ''' <summary>
    ''' Each UG view model is mapped to a domain UnidadeGestora, then the whole list goes to the DAO
    ''' in one call and the DAO's Boolean is returned. An empty input list still reaches the DAO, as
    ''' an empty list.
    ''' </summary>
    Public Function AdicionarUnidadeGestora(idFundamentoLegal As Integer, listaUnidadeGestora As ICollection(Of UnidadeGestoraViewModel), parDatabasePPA As DAODatabase) As Boolean Implements IFundamentoLegalServico.AdicionarUnidadeGestora
        Dim listaUnidadeGestoraModel As New List(Of UnidadeGestora)

        For Each objUG In listaUnidadeGestora
            listaUnidadeGestoraModel.Add(AutoMapper.Mapper.Map(Of UnidadeGestoraViewModel, UnidadeGestora)(objUG))
        Next

        Return fundamentoLegalDao.AdicionarUnidadeGestora(idFundamentoLegal, listaUnidadeGestoraModel, parDatabasePPA)
    End Function
    Public Function RemoverUnidadesGestorasRelacionadas(idFundamentoLegal As Integer, parDatabasePPA As DAODatabase) As Boolean Implements IFundamentoLegalServico.RemoverUnidadesGestorasRelacionadas
        Return fundamentoLegalDao.RemoverUnidadesGestorasRelacionadas(idFundamentoLegal, parDatabasePPA)
    End Function

    Public Function UnidadeGestoraJaRelacionada(paridFundamentoLegal As Integer, parcdUnidadeGestora As Short, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IFundamentoLegalServico.UnidadeGestoraJaRelacionada
        Return fundamentoLegalDao.UnidadeGestoraJaRelacionada(paridFundamentoLegal, parcdUnidadeGestora, parDataBasePPA)
    End Function

    Public Function JaExisteAssociacaoLeiAutorizativa(idFundamentoLegal As Integer, parDatabasePPA As DAODatabase) As Boolean Implements IFundamentoLegalServico.JaExisteAssociacaoLeiAutorizativa
        Return fundamentoLegalDao.JaExisteAssociacaoLeiAutorizativa(idFundamentoLegal, parDatabasePPA)
    End Function

    Public Function ObterLeiAutorizativa(codigosUnidadesGestoras As String, nrFundamentoLegal As String, parDatabasePPA As DAODatabase) As FundamentoLegalViewModel Implements IFundamentoLegalServico.ObterLeiAutorizativa
        Return AutoMapper.Mapper.Map(Of FundamentoLegal, FundamentoLegalViewModel)(fundamentoLegalDao.ObterLeiAutorizativa(codigosUnidadesGestoras, nrFundamentoLegal, parDatabasePPA))
    End Function

    Public Function ObterListaFundamentoLegalAssociadoALeiAutorizativa(idFundamentoLegal As Integer, parDatabasePPA As DAODatabase) As ICollection(Of FundamentoLegalViewModel) Implements IFundamentoLegalServico.ObterListaFundamentoLegalAssociadoALeiAutorizativa
        Dim fundamentoLegalModel As ICollection(Of FundamentoLegal) = fundamentoLegalDao.ObterListaFundamentoLegalAssociadoALeiAutorizativa(idFundamentoLegal, parDatabasePPA)
        Dim fundamentoLegalViewModel As New List(Of FundamentoLegalViewModel)

        For Each objmodel In fundamentoLegalModel
            fundamentoLegalViewModel.Add(AutoMapper.Mapper.Map(Of FundamentoLegal, FundamentoLegalViewModel)(objmodel))
        Next

        Return fundamentoLegalViewModel
    End Function


    'Descarta os objetos instanciados para liberar os recursos do servidor
    Public Sub Dispose() Implements IFundamentoLegalServico.Dispose
        ' The DAO sits in a Shared field, so this disposes the one DAO that every object of this
        ' class is using.
        fundamentoLegalDao.Dispose()
        GC.SuppressFinalize(Me)
    End Sub


#End Region

    ''' <summary>
    ''' parFuncionalidade is ByRef and is handed straight to the DAO call. The three databases are
    ''' forwarded in the same CPE, TC, PPA order.
    ''' </summary>
    Public Function FundamentoLegalFoiUtilizado(idFundamentoLegal As Integer,
                                                ByRef parFuncionalidade As String,
                                                DataBaseCPE As DAODatabase,
                                                DataBaseTC As DAODatabase,
                                                DataBasePPA As DAODatabase) As Boolean Implements IFundamentoLegalServico.FundamentoLegalFoiUtilizado
        Return fundamentoLegalDao.FundamentoLegalFoiUtilizado(idFundamentoLegal, parFuncionalidade, DataBaseCPE, DataBaseTC, DataBasePPA)
    End Function

    Public Function ObterListaFundamentoLegalPorUgNrFundamentoLegal(cdUnidadeGestora As Integer, nrFundamentoLegal As String, condicaoSQL As String, parDatabasePPA As DAODatabase) As ICollection(Of FundamentoLegalViewModel) Implements IFundamentoLegalServico.ObterListaFundamentoLegalPorUgNrFundamentoLegal
        Dim fundamentoLegalModel As ICollection(Of FundamentoLegal) = fundamentoLegalDao.ObterListaFundamentoLegalPorUgNrFundamentoLegal(cdUnidadeGestora, nrFundamentoLegal, condicaoSQL, parDatabasePPA)
        Dim fundamentoLegalViewModel As New List(Of FundamentoLegalViewModel)

        For Each objmodel In fundamentoLegalModel
            fundamentoLegalViewModel.Add(AutoMapper.Mapper.Map(Of FundamentoLegal, FundamentoLegalViewModel)(objmodel))
        Next

        Return fundamentoLegalViewModel
    End Function

    Public Function ObterListaFundamentoLegalPorNrFundamentoEmentaTipo(parnrFundamentoLegal As String, parcdEmenta As Integer, parTipo As GARMETIX.Financeira.Dominio.TipoFundamentoLegalEnum, parRestricaoPorContabilizacaoBase As Boolean, parDataBasePPA As VBLibrary.DAODatabase) As System.Collections.Generic.ICollection(Of FundamentoLegalViewModel) Implements IFundamentoLegalServico.ObterListaFundamentoLegalPorNrFundamentoEmentaTipo
        Dim fundamentoLegalModel As ICollection(Of FundamentoLegal) = fundamentoLegalDao.ObterListaFundamentoLegalPorNrFundamentoEmentaTipo(parnrFundamentoLegal, parcdEmenta, parTipo, parRestricaoPorContabilizacaoBase, parDataBasePPA)
        Dim fundamentoLegalViewModel As New List(Of FundamentoLegalViewModel)

        For Each objmodel In fundamentoLegalModel
            fundamentoLegalViewModel.Add(AutoMapper.Mapper.Map(Of FundamentoLegal, FundamentoLegalViewModel)(objmodel))
        Next

        Return fundamentoLegalViewModel
    End Function

    ''' <summary>
    ''' Maps every view model in the list to an entity and lets the DAO choose a single result from
    ''' that list. That one entity is then mapped back to a view model.
    ''' </summary>
    Public Function ConsultaFundamentoLegalPorListaFundamento(listaFundamentoLegal As ICollection(Of FundamentoLegalViewModel), parDatabasePPA As DAODatabase) As FundamentoLegalViewModel Implements IFundamentoLegalServico.ConsultaFundamentoLegalPorListaFundamento
        Dim listaFundamentoLegaModel As ICollection(Of FundamentoLegal) = New List(Of FundamentoLegal)

        For Each fundamentoLegal In listaFundamentoLegal
            listaFundamentoLegaModel.Add(AutoMapper.Mapper.Map(Of FundamentoLegalViewModel, FundamentoLegal)(fundamentoLegal))
        Next

        Return AutoMapper.Mapper.Map(Of FundamentoLegal, FundamentoLegalViewModel)(fundamentoLegalDao.ConsultaFundamentoLegalPorListaFundamento(listaFundamentoLegaModel, parDatabasePPA))
    End Function

    ''' <summary>
    ''' Takes no database: it returns whatever SQL restriction text the DAO builds from the UG list,
    ''' the type list and the extra SQL.
    ''' </summary>
    Public Function ObterSQLRestricaoUGeTipoeCamposAdicionais(parListaUGs As String, parListaTipos As String, parSQLAdicional As String) As String Implements IFundamentoLegalServico.ObterSQLRestricaoUGeTipoeCamposAdicionais
        Return fundamentoLegalDao.ObterSQLRestricaoUGeTipoeCamposAdicionais(parListaUGs, parListaTipos, parSQLAdicional)
    End Function

    Public Function NumeroFundamentoLegalFoiUtilizado(parNumeroFundamentoLegal As String, parExercicio As Short, parDb As DAODatabase) As Boolean Implements IFundamentoLegalServico.NumeroFundamentoLegalFoiUtilizado
        Return fundamentoLegalDao.NumeroFundamentoLegalFoiUtilizado(parNumeroFundamentoLegal, parExercicio, parDb)
    End Function

    Public Function ExcluirArquivoAnexado(idFundamentoLegal As Integer, idArquivoAnexado As Integer, parDatabasePPA As DAODatabase) As Boolean Implements IFundamentoLegalServico.ExcluirArquivoAnexado
        Return fundamentoLegalDao.ExcluirArquivoAnexado(idFundamentoLegal, idArquivoAnexado, parDatabasePPA)
    End Function


    ''' <summary>
    ''' Runs two steps in a fixed order: the DAO updates the main UG in the PPA database, then a log
    ''' entry is written to the movement database. If either step returns False, the method returns
    ''' False. A failed log write happens after the update has already been issued, and nothing in
    ''' this method reverses that update.
    ''' </summary>
    Public Function AtualizaUGPrincipalFundamentoLegal(paridFundamentoLegal As Integer, parNovaUG As Short, parcdUsuarioLog As Short, parDataBaseMovto As DAODatabase, parDataBasePPA As DAODatabase) As Boolean Implements IFundamentoLegalServico.AtualizaUGPrincipalFundamentoLegal
        ' The log service is created before the update runs and is passed False, whatever mode
        ' this service itself was built with.
        Dim objLogSistema As LogSistemaServico = New LogSistemaServico(False)
        Dim objetoLogSistema As LogSistemaViewModel

        Dim retorno As Boolean = fundamentoLegalDao.AtualizaUGPrincipalFundamentoLegal(paridFundamentoLegal, parNovaUG, parcdUsuarioLog, parDataBasePPA)

        ' Stops before logging when the update fails, so no log entry is written for a change that
        ' did not happen.
        If retorno = False Then
            Return False
        End If

        ' The user code is reduced with Mod 1000 before CShort; for example, 2501 becomes 501 and
        ' 87 stays 87. The description embeds the id and the new UG, so id 15 and UG 3 give
        ' "Alteração da UG Principal do Fundamento ID:15 para 3". The system code, creation UG and
        ' movement date come from global parameters, not from the arguments.
        objetoLogSistema = New LogSistemaViewModel(FuncoesGerais.fugObterCodigoSistemaEntrada(ParametrosSistema.SistemaEntrada), ParametrosSistema.UGCriacao, CShort(parcdUsuarioLog Mod 1000), VariaveisGlobais.glbDtMovimento, "Fundamento Legal", "Alteração da UG Principal do Fundamento ID:" & paridFundamentoLegal & " para " & parNovaUG)

        ' The log goes to parDataBaseMovto, which is a separate database argument from the
        ' parDataBasePPA used for the update.
        If objLogSistema.Adicionar(objetoLogSistema, parDataBaseMovto) = False Then
            Return False
        End If

        Return True
    End Function
End Class
