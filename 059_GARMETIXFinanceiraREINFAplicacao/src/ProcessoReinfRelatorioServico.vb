' Gathers what the REINF process report needs: fixed report metadata plus data sets fetched from a
' Shared DAO. The three ObterDados methods each pass a process number to the DAO and return its
' clsContainer unchanged. GerarRelatorio starts from ObterInformacoesRelatorio, adds the date
' range and looks up the figure path using the report code.
Imports GARMETIX.Financeira.Aplicacao
Imports SULibrary

Public Class ProcessoReinfRelatorioServico
    Implements IProcessoReinfRelatorioServico, IDisposable

    Private Shared provider As String = "ado.net"
    Private Shared factory As Dados.IDaoFactory = Dados.DaoFactories.GetFactory(provider)
    ''' <summary>
    ''' Shared initializers depend on declaration order: provider first, then factory, then the DAO.
    ''' </summary>
    Private Shared ProcessoReinfRelatorioDAO As Dados.IProcessoReinfRelatorioDAO = factory.ProcessoReinfRelatorioDao

    Protected Overridable Sub Dispose(disposing As Boolean)
        ProcessoReinfRelatorioDAO.Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        System.GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Registers the AutoMapper maps; unlike the other services, nothing here switches the
    ''' provider, so the DAO keeps the "ado.net" factory.
    ''' </summary>
    Public Sub New(Optional dataProviderMock As Boolean = False)
        AutoMapperConfig.InicializarProcessoReinfRelatorio()
    End Sub

    Public Function ObterDadosProcesso(parNrProcesso As String, parDatabasePPA As VBLibrary.DAODatabase) As clsContainer Implements IProcessoReinfRelatorioServico.ObterDadosProcesso
        Return ProcessoReinfRelatorioDAO.ObterDadosProcesso(parNrProcesso, parDatabasePPA)
    End Function

    Public Function ObterDadosContribuinte(parNrProcesso As String, parDatabasePPA As VBLibrary.DAODatabase) As clsContainer Implements IProcessoReinfRelatorioServico.ObterDadosContribuinte
        Return ProcessoReinfRelatorioDAO.ObterDadosContribuinte(parNrProcesso, parDatabasePPA)
    End Function

    Public Function ObterDadosIndicativo(parNrProcesso As String, parDatabasePPA As VBLibrary.DAODatabase) As clsContainer Implements IProcessoReinfRelatorioServico.ObterDadosIndicativo
        Return ProcessoReinfRelatorioDAO.ObterDadosIndicativos(parNrProcesso, parDatabasePPA)
    End Function

    Public Function ObterInformacoesRelatorio() As ProcessoReinfRelatorioViewModel Implements IProcessoReinfRelatorioServico.ObterInformacoesRelatorio

        Dim vmRelatorio As New ProcessoReinfRelatorioViewModel
        ' cdRelatorio is the key GerarRelatorio uses to look up the figure path, so changing it
        ' changes which figure is found.
        vmRelatorio.cdRelatorio = 2018
        vmRelatorio.dsSistema = "CPCETIL"
        vmRelatorio.dsTitulo = "Relatório de Processos Judiciais/Administrativos - REINF"
        vmRelatorio.dsSubTitulo = ""
        vmRelatorio.dsNomeFisico = "ProcessosReinf.mrt"
        vmRelatorio.dsNomeXmlProcesso = "XML_DadosProcessosReinf"
        vmRelatorio.dsNomeXmlContribuinte = "XML_DadosProcessosReinfContribuinte"
        vmRelatorio.dsNomeXmlIndicativo = "XML_DadosProcessosReinfIndicativo"

        Return vmRelatorio
    End Function

    Public Function GerarRelatorio(parDataInicial As Date, parDataFinal As Date, parDatabasePPA As VBLibrary.DAODatabase) As ProcessoReinfRelatorioViewModel Implements IProcessoReinfRelatorioServico.GerarRelatorio
        Dim vmRelatorio As ProcessoReinfRelatorioViewModel

        vmRelatorio = ObterInformacoesRelatorio()
        ' A new metadata object is built on each call, so setting the dates and figure path here
        ' does not affect later results.
        vmRelatorio.dtDataInicial = parDataInicial
        vmRelatorio.dtDataFinal = parDataFinal

        vmRelatorio.dsCaminhoFigura = ProcessoReinfRelatorioDAO.ObterCaminhoFigura(vmRelatorio.cdRelatorio, parDatabasePPA)

        Return vmRelatorio
    End Function

End Class
