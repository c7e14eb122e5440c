' Looks up one exclusion-control record by four codes through a DAO kept in Shared fields and
' returns it mapped to CodigoExclusaoViewModel by AutoMapper. The mock constructor flag swaps the
' Shared provider, factory and DAO for every instance. Each construction runs
' InicializarControleLimiteCreditoAdicional before any mapping.
Imports GARMETIX.Financeira.Aplicacao
Imports VBLibrary

Public Class CodigoExclusaoServico
    Implements ICodigoExclusaoServico

    Private Shared provider As String = "ado.net"

    Private Shared factory As Dados.IDaoFactory = Dados.DaoFactories.GetFactory(provider)

    Private Shared controleExclusaoDAO As Dados.ICodigoExclusaoDAO = factory.ControleExclusaoDao

    Public Sub New(Optional dataProviderMock As Boolean = False)
        If dataProviderMock Then
            provider = Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly.Location).AppSettings.Settings.Item("DataProviderMock").Value
            factory = Dados.DaoFactories.GetFactory(provider)
            controleExclusaoDAO = factory.ControleExclusaoDao
        End If
        AutoMapperConfig.InicializarControleLimiteCreditoAdicional()
    End Sub

    Public Function ObterPorCodigo(cdControleExclusao As Short, unidadeGestora As Short, cdUgCriacao As Short, tipoInstituicao As Short, db As DAODatabase) As CodigoExclusaoViewModel Implements ICodigoExclusaoServico.ObterPorCodigo
        Return AutoMapper.Mapper.Map(Of Dominio.CodigoExclusao, CodigoExclusaoViewModel)(controleExclusaoDAO.ObterPorCodigo(cdControleExclusao, unidadeGestora, cdUgCriacao, tipoInstituicao, db))
    End Function

    Public Sub Dispose() Implements ICodigoExclusaoServico.Dispose
        ' Disposes the Shared DAO before suppressing finalization.
        controleExclusaoDAO.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

End Class
