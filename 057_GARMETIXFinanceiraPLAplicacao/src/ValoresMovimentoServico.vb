' Application service that fetches movement values through a DAO and maps the domain objects into
' ValoresMovimentoViewModel with AutoMapper. The provider, factory and DAO are Shared, so a
' constructor that selects the mock provider switches them for every instance. Each method
' delegates to the DAO and maps the result.
Imports System.Configuration
Imports System.Reflection
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.PL.Dados

Public Class ValoresMovimentoServico
    Implements IValoresMovimentoServico

    'Provider
    Private Shared provider As String = "ado.net"
    'Abstract Factory
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)

    'DAO
    Private Shared valoresMovimentoDao As IValoresMovimentoDao = factory.ValoresMovimentoDao

    Public Sub New(Optional dataProviderMock As Boolean = False)
        If dataProviderMock Then
            ' Reads the provider name from the "DataProviderMock" app setting in this assembly's
            ' own config file.
            provider = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly().Location).AppSettings.Settings.Item("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            valoresMovimentoDao = factory.ValoresMovimentoDao
        End If

        ' Runs on every construction so the mapping exists before any Map call.
        AutoMapperConfig.InicializarAutoMapperValoresMovimento()
    End Sub

    Public Function ObterValoresFundamento(paridFundamentoLegal As Integer, parDataBaseMovto As DAODatabase) As ValoresMovimentoViewModel Implements IValoresMovimentoServico.ObterValoresFundamento
        Return AutoMapper.Mapper.Map(Of Dominio.ValoresMovimento, ValoresMovimentoViewModel)(valoresMovimentoDao.ObterValoresFundamento(paridFundamentoLegal, parDataBaseMovto))
    End Function

    Public Function ValorReducaoMenosEstorno(parUfPrefeitura As String, parCdUnidadeGestora As Short, parDtMovimento As Date, parUsaAudesp As Boolean, parBD As DAODatabase) As ValoresMovimentoViewModel Implements IValoresMovimentoServico.ValorReducaoMenosEstorno

        Return AutoMapper.Mapper.Map(Of Dominio.ValoresMovimento, ValoresMovimentoViewModel)(valoresMovimentoDao.ValorReducaoMenosEstorno(parUfPrefeitura, parCdUnidadeGestora, parDtMovimento, parUsaAudesp, parBD))


    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Disposes the Shared DAO, which every instance of this class uses.
        valoresMovimentoDao.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

End Class
