' Resolves the name of a fato contábil code by delegating to a DAO held in shared fields; no
' AutoMapper setup happens because nothing is mapped. Constructing with dataProviderMock replaces
' the shared DAO for every instance, and Dispose disposes that shared DAO.
Imports AutoMapper
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils
Imports System.Configuration
Imports System.Reflection
Imports SULibrary
Imports VBLibrary

Public Class FatoContabilServico
    Implements IFatoContabilServico

    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared fatoContabilDAO As IFatoContabilDAO = factory.FatoContabilDAO

    Public Sub Dispose() Implements IDisposable.Dispose
        CType(fatoContabilDAO, IDisposable).Dispose()
        GC.SuppressFinalize(Me)
    End Sub
    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)
        If dataProviderMock Then
            provider = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            fatoContabilDAO = factory.FatoContabilDAO
        End If
    End Sub

    ''' <summary>
    ''' Passes the code and database straight through; the DAO decides what an unknown code returns.
    ''' </summary>
    Function ObterNome(parcdFatoContabil As Short, parDataBasePPA As DAODatabase) As String Implements IFatoContabilServico.ObterNome
        Return fatoContabilDAO.ObterNome(parcdFatoContabil, parDataBasePPA)
    End Function
End Class
