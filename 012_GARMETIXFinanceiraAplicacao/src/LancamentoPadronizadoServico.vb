Imports VBLibrary
Imports System.Configuration
Imports System.Reflection
Imports AutoMapper
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio

#Region "Implementacao"
''' <summary>
''' LancamentoPadronizado: classe para manipulacao da entidade lancamento padronizado
''' </summary>
''' <remarks></remarks>
Public Class LancamentoPadronizadoServico
    Implements ILancamentoPadronizadoServico

    ''' <summary>
    ''' These fields are Shared, so one provider, factory and DAO serve every instance of this
    ''' class in the process.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared lancamentoPadronizadoDAO As ILancamentoPadronizadoDAO = factory.LancamentoPadronizadoDAO

    ''' <summary>
    ''' Passing True swaps the shared provider, factory and DAO for all instances, not only the
    ''' new one. The provider name comes from the DataProviderMock setting in this assembly's
    ''' config file.
    ''' </summary>
    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)
        If (dataProviderMock) Then
            provider = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly.Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            lancamentoPadronizadoDAO = factory.LancamentoPadronizadoDAO
        End If
        ' Runs on every construction; the Mapper.Map calls below need this mapping in place.
        AutoMapperConfig.InicializarAutoMapperLancamentoPadronizado()
    End Sub

    Public Sub Dispose() Implements ILancamentoPadronizadoServico.Dispose
        ' The DAO is shared, so disposing it here also affects other live instances of this
        ' class.
        lancamentoPadronizadoDAO.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Obrter coleção de configurações dos lançamentos padronizados.
    ''' </summary>
    ''' <param name="parIdLancamento">Integer - Identificador do lançamento padronizado.</param>
    ''' <param name="pardtVigencia">DateTime - Vigência que está sendo consultada.</param>
    ''' <returns>ICollection(Of PPALancamentoPadronizadoConfiguracoes) - Coleção de configurações dos lançamentos padronizados.</returns>
    ''' <remarks></remarks>
    Public Function ObterConfiguracoes(ByVal parIdLancamento As Integer, ByVal pardtVigencia As DateTime, ByVal parDataBasePPA As DAODatabase) As ICollection(Of PPALancamentoPadronizadoConfiguracoesViewModel) Implements ILancamentoPadronizadoServico.ObterConfiguracoes
        Dim ListaConfiguracoes = lancamentoPadronizadoDAO.ObterConfiguracoes(parIdLancamento, pardtVigencia, parDataBasePPA)
        Dim listaRetorno = New List(Of PPALancamentoPadronizadoConfiguracoesViewModel)()

        For Each item As PPALancamentoPadronizadoConfiguracoes In ListaConfiguracoes
            listaRetorno.Add(Mapper.Map(Of PPALancamentoPadronizadoConfiguracoes, PPALancamentoPadronizadoConfiguracoesViewModel)(item))
        Next

        Return listaRetorno
    End Function

    ''' <summary>
    ''' Obrter coleção de configurações marcadas dos lançamentos padronizados.
    ''' </summary>
    ''' <param name="parIdLancamento">Integer - Identificador do lançamento padronizado.</param>
    ''' <returns>ICollection(Of enumTipoLancamentoPadronizado) - Coleção das opções marcadas dos lançamentos padronizados.</returns>
    ''' <remarks></remarks>
    Public Function ObterConfiguracoesMarcadas(ByVal parIdLancamento As Integer, ByVal pardtVigencia As DateTime, ByVal parDataBasePPA As DAODatabase) As ICollection(Of enumTipoLancamentoPadronizado) Implements ILancamentoPadronizadoServico.ObterConfiguracoesMarcadas
        Dim ListaConfiguracoes = lancamentoPadronizadoDAO.ObterConfiguracoes(parIdLancamento, pardtVigencia, parDataBasePPA)
        Dim listaRetorno = New List(Of enumTipoLancamentoPadronizado)()

        For Each item As PPALancamentoPadronizadoConfiguracoes In ListaConfiguracoes
            ' Only the option id of each configuration is kept, in the order the DAO returns
            ' them.
            listaRetorno.Add(item.idOpcao)
        Next

        Return listaRetorno
    End Function

    ''' <summary>
    ''' Obter a configuração de ajuste de conta corrente de um lançamento padronizado por uma data de movimento
    ''' </summary>
    ''' <param name="parIdLancamento">Integer - Identificador do lançamento padronizado.</param>
    ''' <param name="pardtMovimento">DateTime - Data do movimento que está sendo consultado.</param>
    ''' <param name="parDataBasePPA">DAODatabase - Banco de dados que está sendo utilizado.</param>
    ''' <returns>Boolean - Indica se o lançamento possui ou não configuração de ajuste</returns>
    ''' <remarks></remarks>
    Public Function PossuiConfiguracaoAjusteContaCorrente(ByVal parIdLancamento As Integer, ByVal pardtMovimento As DateTime, parDataBasePPA As DAODatabase) As Boolean Implements ILancamentoPadronizadoServico.PossuiConfiguracaoAjusteContaCorrente
        ' Reads the options valid on the movement date through ObterConfiguracoesVigencia, not
        ' ObterConfiguracoes. Returns True on the first option of either credit-adjustment
        ' kind; an empty list gives False.
        Dim ListaConfiguracoes = lancamentoPadronizadoDAO.ObterConfiguracoesVigencia(parIdLancamento, pardtMovimento, parDataBasePPA)
        Dim listaRetorno = New List(Of enumTipoLancamentoPadronizado)()

        For Each item As PPALancamentoPadronizadoConfiguracoes In ListaConfiguracoes
            If (item.idOpcao = enumTipoLancamentoPadronizado.AJUSTECC_CREDITO_DISPONIBILIZADO) OrElse (item.idOpcao = enumTipoLancamentoPadronizado.AJUSTECC_CREDITO_RECEBIDO) Then
                Return True
            End If
        Next

        Return False
    End Function
End Class
#End Region '/ Implementacao
