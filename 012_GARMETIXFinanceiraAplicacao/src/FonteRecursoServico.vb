' Serves FonteRecurso records to callers as view models, reading them from a DAO supplied by a
' provider-specific factory and converting entities with AutoMapper. The provider name, factory
' and DAO are Shared fields that start on the "ado.net" provider, and the constructor can swap all
' three for the provider named by the DataProviderMock app setting. Obter and ObterTodos map DAO
' results directly. Both public Consultar overloads get an SQL text from the DAO and pass it to a
' private Consultar that runs the PesquisaTabela lookup screen.
Imports System.Collections.Generic
Imports System.Configuration
Imports System.Reflection
Imports AutoMapper
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary

Public Class FonteRecursoServico : Implements IFonteRecursoServico

    ''' <summary>
    ''' The disposing flag is not consulted: the DAO held in the Shared field is disposed on every
    ''' call, so it is disposed for all instances of the class.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        fonteRecursoDao.Dispose()
    End Sub

    ''' <summary>
    ''' These Shared fields are initialised once per process in declaration order, so provider is
    ''' set before factory and factory before fonteRecursoDao.
    ''' </summary>
    Private Shared provider As String = "ado.net"

    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)

    Private Shared fonteRecursoDao As IFonteRecursoDAO = factory.FonteRecursoDao

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Passing True reads DataProviderMock from the configuration file of the executing assembly
    ''' and rebinds provider, factory and DAO. Because the fields are Shared, instances created
    ''' earlier also use the new DAO. The AutoMapper setup for FonteRecurso runs on every
    ''' construction.
    ''' </summary>
    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)
        If dataProviderMock Then
            Dim config = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly().Location)
            provider = config.AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            fonteRecursoDao = factory.FonteRecursoDao
        End If
        AutoMapperConfig.InicializaAutoMapperFonteRecurso()
    End Sub

    Public Function Obter(parCdFonteRecurso As Integer, parDataBaseCPC As DAODatabase) As FonteRecursoViewModel _
        Implements IFonteRecursoServico.Obter
        Return Mapper.Map(Of FonteRecurso, FonteRecursoViewModel)(fonteRecursoDao.Obter(parCdFonteRecurso, parDataBaseCPC))
    End Function

    Public Function ObterTodos(parDataBaseCPC As DAODatabase) As List(Of FonteRecursoViewModel) _
        Implements IFonteRecursoServico.ObterTodos
        ' Each entity is mapped one at a time into a new list in the order the DAO returned them;
        ' an empty DAO result gives an empty list.
        Dim fontesRecurso = fonteRecursoDao.ObterTodos(parDataBaseCPC)
        Dim fonteRecursoViewModel As New List(Of FonteRecursoViewModel)
        For Each fonte In fontesRecurso
            fonteRecursoViewModel.Add(Mapper.Map(Of FonteRecurso, FonteRecursoViewModel)(fonte))
        Next

        Return fonteRecursoViewModel
    End Function

    ''' <summary>
    ''' PesquisaTabela fills udtFonteRecurso with the chosen row and returns True; a False result
    ''' becomes Nothing for the caller.
    ''' </summary>
    Private Function Consultar(parConsultaSQL As String, parDataBaseCPC As DAODatabase) As FonteRecursoViewModel
        Dim blnRetorno As Boolean
        Dim udtFonteRecurso As FonteRecursoViewModel = New FonteRecursoViewModel

        ' The column names, headers and the "10 52" entry are space-separated strings with one
        ' entry per column; 8000! is a Single literal.
        blnRetorno = PesquisaTabela.fugExecutaTelaConsulta(Of FonteRecursoViewModel)(New ParametroPesquisaTabela(parDataBaseCPC.Connect,
                                          parConsultaSQL,
                                          "Fonte de Recurso",
                                          "FonteRecurso",
                                          "@Codigo Descricao",
                                          "Codigo Descricao",
                                          "[Código] [Descrição]",
                                          "10 52",
                                          8000!), udtFonteRecurso)

        If Not blnRetorno Then
            Return Nothing
        End If

        Return udtFonteRecurso
    End Function

    Public Function Consultar(parDataBaseCPC As DAODatabase) As FonteRecursoViewModel _
        Implements IFonteRecursoServico.Consultar
        ' Uses the DAO's default lookup SQL.
        Return Consultar(fonteRecursoDao.ObterSQLConsulta(), parDataBaseCPC)
    End Function

    Public Function Consultar(parFuncionalidade As enumEngrenagem,
         parDataBaseCPC As DAODatabase) As FonteRecursoViewModel _
         Implements IFonteRecursoServico.Consultar
        ' Uses the lookup SQL that the DAO builds for the given enumEngrenagem value.
        Return Consultar(fonteRecursoDao.ObterSQLConsulta(parFuncionalidade), parDataBaseCPC)
    End Function
End Class
