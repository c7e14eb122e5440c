' Fetches one revenue accounting record through a DAO and converts it to a view model. The
' provider name, factory and DAO sit in Shared fields. A constructor call with dataProviderMock
' True replaces them for all instances, and Dispose releases the DAO they share.
Imports VBLibrary
Imports System.Configuration

Public Class ContabilizacaoReceitaServico
    Implements IContabilizacaoReceitaServico

    Private Shared provider As String = "ado.net"
    Private Shared factory As Dados.IDaoFactory = Dados.DaoFactories.GetFactory(provider)
    Private Shared contabilizacaoReceitaDao As Dados.IContabilizacaoReceitaDao = factory.ContabilizacaoReceitaDao

    Public Sub New(Optional dataProviderMock As Boolean = False)

        ' Modifica o provider para mock caso este seja explicitamente informado
        If dataProviderMock Then
            ' The mock provider name is read from the appSettings key DataProviderMock in the
            ' configuration file of the executing assembly.
            provider = ConfigurationManager.OpenExeConfiguration(Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = Dados.DaoFactories.GetFactory(provider)
            contabilizacaoReceitaDao = factory.ContabilizacaoReceitaDao
        End If

        AutoMapperConfig.InicializarAutoMapperContabilizacaoReceita()
    End Sub

    Public Function ObterReceitaPorCodigo(CodigoReceita As String, CodigoUnidadeGestora As Short, GrupoUnidadeGestora As String, db As DAODatabase) As ContabilizacaoReceitaViewModel Implements IContabilizacaoReceitaServico.ObterReceitaPorCodigo
        ' All arguments pass to the DAO unchanged. The domain result is then converted to the view
        ' model with the mappings registered in the constructor.
        Return AutoMapper.Mapper.Map(Of Dominio.ContabilizacaoReceita, ContabilizacaoReceitaViewModel)(contabilizacaoReceitaDao.ObterReceitaPorCodigo(CodigoReceita, CodigoUnidadeGestora, GrupoUnidadeGestora, db))
    End Function

    Public Sub Dispose() Implements IContabilizacaoReceitaServico.Dispose
        Call contabilizacaoReceitaDao.Dispose()
        System.GC.SuppressFinalize(Me)
    End Sub


End Class
