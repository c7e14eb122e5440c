Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports AutoMapper
Imports VBLibrary
Imports System.Configuration


''' <summary>
''' Application service for neighbourhoods. It maps Bairro records to BairroViewModel and fills in
''' the municipality, with all data access going through one shared DAO.
''' </summary>
Public Class BairroServico
    Implements IBairroServico

#Region "Declarações"
    ''' <summary>
    ''' These fields are Shared, so they belong to the type and not to an instance. Constructing any
    ''' BairroServico with dataProviderMock set to True switches the provider and DAO for every
    ''' instance, including those already created.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared bairroDao As IBairroDAO = factory.BairroDAO

#End Region 'Declarações

#Region "Construtores"
    Public Sub New(Optional dataProviderMock As Boolean = False)
        If dataProviderMock Then
            ' Reads the DataProviderMock key from the configuration file of the executing
            ' assembly. If the key is absent, Settings returns Nothing and reading Value throws.
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly.Location).AppSettings.Settings("DataProviderMock").Value()
            factory = DaoFactories.GetFactory(provider)
            bairroDao = factory.BairroDAO
        End If
        ' Runs on every construction, and the Mapper.Map calls below rely on the Bairro maps being
        ' set up here first.
        AutoMapperConfig.InicializarAutoMapperBairro()
    End Sub
#End Region 'Construtores

#Region "Destrutores"
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Disposes the shared DAO, so every other instance of this service is left using the same
        ' disposed DAO.
        bairroDao.Dispose()
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#Region "Obter"
    ''' <summary>
    ''' UC0133 - Manter Bairro
    ''' Obter Bairro.
    ''' </summary>
    ''' <param name="parID">Identificador único do bairro.</param>
    ''' <param name="parDataBasePPA">Base de dados PPA.</param>
    ''' <returns></returns>
    Public Function Obter(parID As Integer, parDataBasePPA As DAODatabase) As BairroViewModel Implements IBairroServico.Obter
        Dim bairro = bairroDao.Obter(parID, parDataBasePPA)
        Dim viewModel = Mapper.Map(Of Bairro, BairroViewModel)(bairro)
        ' The lookup may yield no neighbourhood, and then Nothing is returned as is. The
        ' municipality is loaded only for a positive ID_MUNICIPIO, so 0 or a negative value leaves
        ' Municipio unset.
        If Not viewModel Is Nothing Then
            If viewModel.ID_MUNICIPIO > 0 Then
                viewModel.Municipio = BuscaMunicipio(viewModel.ID_MUNICIPIO, parDataBasePPA)
            End If
        End If
        Return viewModel
    End Function

    ''' <summary>
    ''' UC0133 - Manter Bairro
    ''' Obter Todos os bairros.
    ''' </summary>
    ''' <param name="parDataBasePPA">Base de dados PPA.</param>
    ''' <returns></returns>
    Public Function ObterTodos(parDataBasePPA As DAODatabase) As ICollection(Of BairroViewModel) Implements IBairroServico.ObterTodos
        Dim bairros = bairroDao.ObterTodos(parDataBasePPA)
        Dim retorno As New List(Of BairroViewModel)
        ' A Nothing result from the DAO becomes an empty list, so callers never receive Nothing.
        If bairros Is Nothing Then
            Return retorno
        End If

        Dim viewModel As BairroViewModel
        ' All municipalities are loaded once and matched in memory, so 200 neighbourhoods cost one
        ' municipality query instead of 200.
        Dim municipios = (New MunicipioServico).ObterTodos(parDataBasePPA)
        For Each bairro In bairros
            viewModel = Mapper.Map(Of Bairro, BairroViewModel)(bairro)
            ' Municipio stays Nothing when ID_MUNICIPIO is not positive or matches no loaded
            ' municipality.
            viewModel.Municipio = BuscaMunicipio(municipios, viewModel.ID_MUNICIPIO)
            retorno.Add(viewModel)
        Next
        Return retorno
    End Function

    ''' <summary>
    ''' UC0112 - Manter Unidade Gestora
    ''' Obter Bairro.
    ''' </summary>
    ''' <param name="parCodigo">Código do bairro.</param>
    ''' <param name="parDataBasePPA">Base de dados PPA.</param>
    ''' <returns></returns>
    Public Function ObterPorCodigo(parCodigo As Integer, parDataBasePPA As DAODatabase) As BairroViewModel Implements IBairroServico.ObterPorCodigo
        Dim bairro = bairroDao.ObterPorCodigo(parCodigo, parDataBasePPA)
        Dim viewModel = Mapper.Map(Of Bairro, BairroViewModel)(bairro)
        If Not viewModel Is Nothing Then
            If viewModel.ID_MUNICIPIO > 0 Then
                viewModel.Municipio = BuscaMunicipio(viewModel.ID_MUNICIPIO, parDataBasePPA)
            End If
        End If
        Return viewModel
    End Function

    ''' <summary>
    ''' Retorna um objeto de acordo com o código e o identificador do município.
    ''' </summary>
    ''' <param name="parCodigo">Código do bairro.</param>
    ''' <param name="parCodigoMunicipio" ></param>
    ''' <param name="parDataBasePPA">Base de dados PPA.</param>
    ''' <returns></returns>
    Public Function ObterPorCodigo(parCodigo As Integer, parCodigoMunicipio As Integer, parDataBasePPA As DAODatabase) As BairroViewModel Implements IBairroServico.ObterPorCodigo
        ' Same as the overload above, but the neighbourhood code is resolved within the given
        ' municipality code.
        Dim bairro = bairroDao.ObterPorCodigo(parCodigo, parCodigoMunicipio, parDataBasePPA)
        Dim viewModel = Mapper.Map(Of Bairro, BairroViewModel)(bairro)
        If Not viewModel Is Nothing Then
            If viewModel.ID_MUNICIPIO > 0 Then
                viewModel.Municipio = BuscaMunicipio(viewModel.ID_MUNICIPIO, parDataBasePPA)
            End If
        End If
        Return viewModel
    End Function

    ''' <summary>
    ''' Retorna um objeto de acordo com o nome e o identificador do município.
    ''' </summary>
    ''' <param name="parIdMunicipio">Identificador do município</param>
    ''' <param name="parNomeBairro">Nome Bairro</param>
    ''' <param name="parDataBasePPA">Base de dados PPA.</param>
    Public Function ObterPorNome(parIdMunicipio As Integer, parNomeBairro As String, parDataBasePPA As DAODatabase) As BairroViewModel Implements IBairroServico.ObterPorNome
        Dim bairro = bairroDao.ObterPorNome(parIdMunicipio, parNomeBairro, parDataBasePPA)
        Dim viewModel = Mapper.Map(Of Bairro, BairroViewModel)(bairro)
        If Not viewModel Is Nothing Then
            If viewModel.ID_MUNICIPIO > 0 Then
                viewModel.Municipio = BuscaMunicipio(viewModel.ID_MUNICIPIO, parDataBasePPA)
            End If
        End If
        Return viewModel
    End Function

    ''' <summary>
    ''' Obtém o próximo número para o código do bairro.
    ''' </summary>
    ''' <param name="parDataBasePPA">Base de dados PPA.</param>
    ''' <returns></returns>
    Public Function ObterProximoCodigo(parDataBasePPA As DAODatabase) As Integer Implements IBairroServico.ObterProximoCodigo
        Return bairroDao.ObterProximoCodigo(parDataBasePPA)
    End Function

    ''' <summary>
    ''' Buscar o município
    ''' </summary>
    ''' <param name="parID">Identificador do município.</param>
    ''' <param name="parDataBasePPA">Base de dados PPA.</param>
    ''' <returns></returns>
    Private Function BuscaMunicipio(parID As Integer, parDataBasePPA As DAODatabase) As MunicipioViewModel
        ' Creates a new MunicipioServico, and so runs a separate lookup, on each call.
        Dim servicoMunicipio = New MunicipioServico
        Dim viewModel = servicoMunicipio.Obter(parID, parDataBasePPA)

        Return viewModel
    End Function

    ''' <summary>
    ''' Buscar o município
    ''' </summary>
    ''' <param name="parListaMunicipio">Identificador do município.</param>
    ''' <param name="parID">Identificador do município.</param>
    ''' <returns></returns>
    Private Function BuscaMunicipio(parListaMunicipio As ICollection(Of MunicipioViewModel), parID As Integer) As MunicipioViewModel
        ' A non-positive ID skips the scan and yields Nothing. Otherwise this is a linear scan
        ' that returns the first municipality whose ID matches, or Nothing if none does.
        If parID > 0 Then
            For Each municipio In parListaMunicipio
                If municipio.ID = parID Then
                    Return municipio
                End If
            Next
        End If
        Return Nothing
    End Function

#End Region 'Obter


#Region "Consultar"
    ''' <summary>
    ''' UC0063 - Manter Unidade Gestora
    ''' Consultar Bairro.
    ''' </summary>
    ''' <param name="parCodigoMunicipio">Código do Município</param>
    ''' <param name="parDataBasePPA">Base de dados PPA.</param>
    ''' <returns></returns>
    Public Function Consultar(parDataBasePPA As DAODatabase, Optional parCodigoMunicipio As Integer = -1) As BairroViewModel Implements IBairroServico.Consultar
        Dim viewModel As New BairroViewModel
        ' Opens the lookup screen over the SQL built for parCodigoMunicipio, which is -1 when not
        ' given. viewModel is returned only when the screen returns True; otherwise the result is
        ' Nothing and callers must test for it.
        If PesquisaTabela.fugExecutaTelaConsulta(Of BairroViewModel)(New ParametroPesquisaTabela(parDataBasePPA.Connect, bairroDao.ObterSQLConsulta(parCodigoMunicipio), "Bairro", "Bairro",
                                                                    "Codigo @Nome", "ID Codigo Nome ID_MUNICIPIO", "[Codigo] [Nome]", "8 50", 9000), viewModel) Then
            Return viewModel
        End If
        Return Nothing
    End Function

#End Region 'Consultar

#Region "Atualizar"
    ''' <summary>
    ''' UC0133 - Manter Bairro
    ''' Atualizar Bairro.
    ''' </summary>
    ''' <param name="parBairro">DM de bairro como ViewModel</param>
    ''' <param name="parDataBasePPA">Base de dados PPA.</param>
    ''' <returns></returns>
    Public Function Atualizar(parBairro As BairroViewModel, parDataBasePPA As DAODatabase) As Boolean Implements IBairroServico.Atualizar
        ' The view model is mapped to the domain type before saving, and the DAO's Boolean is
        ' returned unchanged.
        Dim bairro = Mapper.Map(Of BairroViewModel, Bairro)(parBairro)
        Return bairroDao.Atualizar(bairro, parDataBasePPA)
    End Function

#End Region 'Atualizar

#Region "Excluir"
    ''' <summary>
    ''' UC0133 - Manter Bairro
    ''' Excluir Bairro.
    ''' </summary>
    ''' <param name="parID">Identificador único do bairro.</param>
    ''' <param name="parDataBasePPA">Base de dados PPA.</param>
    ''' <returns></returns>
    Public Function Excluir(parID As Integer, parDataBasePPA As DAODatabase) As Boolean Implements IBairroServico.Excluir
        Return bairroDao.Excluir(parID, parDataBasePPA)
    End Function
#End Region 'Excluir

#Region "Adicionar"
    ''' <summary>
    ''' UC0133 - Manter Bairro
    ''' Adicionar Bairro.
    ''' </summary>
    ''' <param name="parBairro">DM de bairro como ViewModel</param>
    ''' <param name="parDataBasePPA">Base de dados PPA.</param>
    ''' <returns></returns>
    Public Function Adicionar(parBairro As BairroViewModel, parDataBasePPA As DAODatabase) As Boolean Implements IBairroServico.Adicionar
        Dim bairro = Mapper.Map(Of BairroViewModel, Bairro)(parBairro)
        Return bairroDao.Adicionar(bairro, parDataBasePPA)
    End Function

    ''' <summary>
    ''' Adicionar Bairro
    ''' </summary>
    ''' <param name="parMunicipio"></param>
    ''' <param name="parNomeBairro"></param>
    ''' <param name="parDataBasePPA"></param>
    Public Function Adicionar(parMunicipio As Integer, parNomeBairro As String, parDataBasePPA As DAODatabase) As Boolean Implements IBairroServico.Adicionar
        Dim lvwBairro As New BairroViewModel

        ' The code is fetched in a separate call just before the insert, and nothing here reserves
        ' it between that read and Adicionar. ID keeps its default and the name is stored as
        ' given.
        lvwBairro.Codigo = ObterProximoCodigo(parDataBasePPA)
        lvwBairro.Nome = parNomeBairro

        lvwBairro.ID_MUNICIPIO = parMunicipio

        'Salva o Bairro
        Return Adicionar(lvwBairro, parDataBasePPA)
    End Function
#End Region 'Adicionar

#Region "ValidacaoExclusao"
    ''' <summary>
    ''' Verifica se o bairro pode ser excluído. 
    ''' Ou seja, verifica se existe algum outro cadastro que está relacionado ao bairro em questão, sendo assim, se o bairro não é referenciado por nenhum outro cadastro, a função retorna verdadeiro.
    ''' </summary>
    ''' <param name="parCodigo"></param>
    ''' <param name="parDataBasePPA"></param>
    ''' <returns></returns>
    Public Function PodeExcluirPosicaoLogradouro(parCodigo As Integer, parDataBasePPA As DAODatabase) As Boolean Implements IBairroServico.PodeExcluirPosicaoLogradouro
        ' This check is keyed by the neighbourhood code, whereas PodeExcluirAgencia is keyed by
        ' the ID.
        Return bairroDao.PodeExcluirPosicaoLogradouro(parCodigo, parDataBasePPA)
    End Function

    ''' <summary>
    ''' Verifica se o bairro pode ser excluído (no caso de ter sido indicado por alguma agência). 
    ''' Ou seja, verifica se existe algum outro cadastro que está relacionado ao bairro em questão, sendo assim, se o bairro não é referenciado por nenhum outro cadastro, a função retorna verdadeiro.
    ''' </summary>
    ''' <param name="parID"></param>
    ''' <param name="parDataBasePPA"></param>
    ''' <returns></returns>
    Public Function PodeExcluirAgencia(parID As Integer, parDataBasePPA As DAODatabase) As Boolean Implements IBairroServico.PodeExcluirAgencia
        Return bairroDao.PodeExcluirAgencia(parID, parDataBasePPA)
    End Function

#End Region 'ValidacaoExclusao
End Class
