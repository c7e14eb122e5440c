' Serves GrupoFonteRecurso records as view models. Obter reads one by integer code through the DAO
' and maps the domain object with the static AutoMapper.Mapper. Consultar runs the shared search
' routine over the DAO's query and returns the row placed in the view model it passes. Provider,
' factory and DAO are Shared fields, so the mock switch in the constructor and Dispose both act on
' the DAO that every instance uses. Each construction calls
' InicializarAutoMapperGrupoFonteRecurso.
Imports VBLibrary
Imports GARMETIX.Financeira.Dados

Public Class GrupoFonteRecursoServico
    Implements IGrupoFonteRecursoServico

    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared grupoFonteRecursoDAO As Dados.IGrupoFonteRecursoDao = factory.GrupoFonteRecursoDao

    ''' <summary>
    ''' disposing is ignored, so both overloads end up disposing the Shared DAO.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(disposing As Boolean)
        grupoFonteRecursoDAO.Dispose()
    End Sub

    Public Overloads Sub Dispose() Implements IGrupoFonteRecursoServico.Dispose
        Dispose(True)
        System.GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' With the flag set, the DataProviderMock entry of the executing assembly's configuration
    ''' names the provider whose factory replaces the Shared DAO.
    ''' </summary>
    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)

        ' Instancia o mock apenas para testes
        If dataProviderMock Then
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(
                           System.Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value.ToString()

            factory = DaoFactories.GetFactory(provider)
            grupoFonteRecursoDAO = factory.GrupoFonteRecursoDao
        End If

        AutoMapperConfig.InicializarAutoMapperGrupoFonteRecurso()
    End Sub

    Public Function Obter(ByVal parCodigo As Integer, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As GrupoFonteRecursoViewModel Implements IGrupoFonteRecursoServico.Obter
        Dim vlGrupoFonteRecurso As Dominio.GrupoFonteRecurso = grupoFonteRecursoDAO.Obter(parCodigo, parDataBaseMovto)
        Return AutoMapper.Mapper.Map(Of Dominio.GrupoFonteRecurso, GrupoFonteRecursoViewModel)(vlGrupoFonteRecurso)
    End Function

    Public Function Consultar(parDataBaseMovto As DAODatabase) As GrupoFonteRecursoViewModel Implements IGrupoFonteRecursoServico.Consultar
        Dim vlGrupoFonteRecursoTO As New GrupoFonteRecursoViewModel()
        Dim vlParamPesquisa As Utils.ParametroPesquisaTabela
        Dim vlParada As Boolean
        ' The connection comes from parDataBaseMovto.Connect and the SQL from the DAO; the other
        ' literals and 8000 are passed through unchanged.
        vlParamPesquisa = New Utils.ParametroPesquisaTabela(parDataBaseMovto.Connect, grupoFonteRecursoDAO.ObterSQLConsulta(), "Grupo de Fonte de Recursos", "GrupoFonteRecurso", "@Codigo Descricao", "Codigo Descricao", "[Código] [Descrição]", "8 46", 8000)
        vlParada = Utils.PesquisaTabela.fugExecutaTelaConsulta(Of GrupoFonteRecursoViewModel)(vlParamPesquisa, vlGrupoFonteRecursoTO)
        ' fugExecutaTelaConsulta receives the empty view model created above, and the result is
        ' read back from that same instance; a False return yields Nothing, which callers must
        ' check for.
        If Not vlParada Then
            Return Nothing
        End If

        Return vlGrupoFonteRecursoTO
    End Function

End Class
