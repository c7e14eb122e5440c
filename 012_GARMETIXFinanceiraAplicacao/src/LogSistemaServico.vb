' Writes system log entries: a LogSistemaViewModel is mapped to a LogSistema entity, validated and
' inserted through a DAO obtained from a provider factory. The factory and DAO sit in Shared
' fields, so choosing the mock provider in any constructor switches them for every instance.
Imports Microsoft.VisualBasic
Imports System
Imports System.Configuration
Imports System.Reflection
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils
Imports VBLibrary

Public Class LogSistemaServico 
    Implements ILogSistemaServico
    Implements IDisposable

    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared logSistemaDAO As ILogSistemaDAO = factory.LogSistemaDAO

    ''' <summary>
    ''' The disposing flag is ignored; this disposes the Shared DAO that all instances use.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        logSistemaDAO.Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Sub New(Optional dataProviderMock As Boolean = False)
        If (dataProviderMock) Then
            provider = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            logSistemaDAO = factory.LogSistemaDAO
        End If
        ' This registers the mapping that Adicionar depends on, so it must run before any call to
        ' Adicionar.
        AutoMapperConfig.InicializarAutoMapperLogSistema()
    End Sub

    Public Function Adicionar(parLogSistema As LogSistemaViewModel, parDataBaseMovto As DAODatabase) As Boolean Implements ILogSistemaServico.Adicionar
        Dim vpLogSistema As LogSistema = AutoMapper.Mapper.Map(Of LogSistemaViewModel, LogSistema)(parLogSistema)

        ' No Return follows a failed validation, so whether the insert still runs depends on what
        ' sugRepassaMensagemExcecao does with the errors.
        If Not vpLogSistema.EhValido() Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(vpLogSistema.Erros)
        End If

        If Not logSistemaDAO.Adicionar(vpLogSistema, parDataBaseMovto) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível inserir o LOG da operação.")
        End If

        ' True is returned whenever execution reaches this line; failures surface only through
        ' sugRepassaMensagemExcecao.
        Return True
    End Function

End Class
