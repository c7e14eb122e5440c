' Provides TipodeDespesaRPPS records as view models: one by string code, all of them as a list, or
' one picked through the shared search routine. Every path reads through the Shared DAO and maps
' domain objects to TipoDespesaRPPSViewModel with AutoMapper, whose configuration the constructor
' registers. A constructor called with the mock flag replaces provider, factory and DAO for every
' instance. Dispose disposes that same Shared DAO.
Imports VBLibrary
Imports GARMETIX.Financeira.Dados

Public Class TipoDespesaRPPSServico
    Implements ITipoDespesaRPPSServico

    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared tipoDespesaDAO As Dados.ITipoDespesaRPPSDao = factory.TipoDespesaRPPSDao

    ''' <summary>
    ''' disposing is ignored; both Dispose overloads end in disposing the Shared DAO.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(disposing As Boolean)
        tipoDespesaDAO.Dispose()
    End Sub

    Public Overloads Sub Dispose() Implements ITipoDespesaRPPSServico.Dispose
        Dispose(True)
        System.GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' With the flag set, the DataProviderMock setting of the executing assembly's configuration
    ''' file names the provider whose factory supplies the new Shared DAO.
    ''' </summary>
    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)

        ' Instancia o mock apenas para testes
        If dataProviderMock Then
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(
                           System.Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value.ToString()

            factory = DaoFactories.GetFactory(provider)
            tipoDespesaDAO = factory.TipoDespesaRPPSDao
        End If

        AutoMapperConfig.InicializarAutoMapperTipoDespesaRPPS()
    End Sub

    Public Function Obter(ByVal parCodigo As String, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As TipoDespesaRPPSViewModel Implements ITipoDespesaRPPSServico.Obter
        Dim vlTipoDespesaRPPS As Dominio.TipodeDespesaRPPS = tipoDespesaDAO.Obter(parCodigo, parDataBaseMovto)
        Return AutoMapper.Mapper.Map(Of Dominio.TipodeDespesaRPPS, TipoDespesaRPPSViewModel)(vlTipoDespesaRPPS)
    End Function

    Public Function ObterTodos(ByVal parDataBaseMovto As VBLibrary.DAODatabase) As System.Collections.Generic.List(Of TipoDespesaRPPSViewModel) Implements ITipoDespesaRPPSServico.ObterTodos
        Dim lista As System.Collections.Generic.ICollection(Of Dominio.TipodeDespesaRPPS) = tipoDespesaDAO.ObterTodos(parDataBaseMovto)
        Dim vlTipoDespesaRPPSTO As New System.Collections.Generic.List(Of TipoDespesaRPPSViewModel)
        ' Each domain item becomes one view model, in the collection's enumeration order; an empty
        ' collection gives an empty list.
        For Each tde As Dominio.TipodeDespesaRPPS In lista
            vlTipoDespesaRPPSTO.Add(AutoMapper.Mapper.Map(Of Dominio.TipodeDespesaRPPS, TipoDespesaRPPSViewModel)(tde))
        Next
        Return vlTipoDespesaRPPSTO
    End Function

    Public Function Consultar(parDataBaseMovto As DAODatabase) As TipoDespesaRPPSViewModel Implements ITipoDespesaRPPSServico.Consultar
        Dim vlTipoDespesaRPPSTO As New TipoDespesaRPPSViewModel()
        Dim vlParamPesquisa As Utils.ParametroPesquisaTabela
        Dim vlParada As Boolean
        ' Apart from the DAO's SQL, these literal arguments are the same ones
        ' OpcaoSimNaoServico.Consultar passes.
        vlParamPesquisa = New Utils.ParametroPesquisaTabela(parDataBaseMovto.Connect, tipoDespesaDAO.ObterSQLConsulta(), "Opção", "SOMENTEPADRAO", "@Codigo Descricao", "Codigo Descricao", "[Código] [Descrição]", "7 40", 8000)
        vlParada = Utils.PesquisaTabela.fugExecutaTelaConsulta(Of TipoDespesaRPPSViewModel)(vlParamPesquisa, vlTipoDespesaRPPSTO)
        ' A False search result returns Nothing; otherwise the view model passed in is returned.
        If Not vlParada Then
            Return Nothing
        End If

        Return vlTipoDespesaRPPSTO
    End Function

End Class
