Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio

''' <summary>
''' Removes a commitment note from the print queue through a DAO shared by all instances.
''' Nothing here is mapped, so no AutoMapper setup is needed.
''' </summary>
Public Class NotaAImprimirServico
    Implements INotaAImprimirServico

#Region "Declarações"
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared notaAImprimirDAO As INotaAImprimirDAO = factory.NotaAImprimirDAO
#End Region 'Declarações

#Region "Funções Helper"

    ''' <summary>
    ''' The disposing flag is ignored, and the shared DAO is disposed on every call, for every
    ''' instance.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        notaAImprimirDAO.Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region 'Funções Helper

#Region "Construtores"
    ''' <summary>
    ''' Passing True replaces the shared provider and DAO for all instances, not just this one.
    ''' </summary>
    Public Sub New(Optional dataProviderMock As Boolean = False)
        If dataProviderMock Then
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly.Location).AppSettings.Settings("DataProviderMock").Value()
            factory = DaoFactories.GetFactory(provider)
            notaAImprimirDAO = factory.NotaAImprimirDAO
        End If
    End Sub
#End Region 'Construtores

#Region "Remover"

    ''' <summary>
    ''' Remover Nota de Empenho a Imprirmir da fila de impressão
    ''' </summary>
    ''' <param name="parcdUnidadeGestora">Código da Unidade Gestora</param>
    ''' <param name="paridFormularioGerador">Codigo da impressao da Nota</param>
    ''' <param name="pardtAnoEmissao">Ano de emissao do empenho</param>
    ''' <param name="parnrEmpenho">Número do empenho</param>
    ''' <param name="parnrSequenciaSubEmpenho">Número do Subempenho</param>
    ''' <param name="parnrSequencia">Número de Sequência</param>
    ''' <param name="parDataBaseMovto">Base de dados Movto</param>
    Public Function Remover(parcdUnidadeGestora As Short, paridFormularioGerador As CodigoImpressaoNotaImprimir, pardtAnoEmissao As Short, parnrEmpenho As String, parnrSequenciaSubEmpenho As Short, parnrSequencia As Integer, parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements INotaAImprimirServico.Remover
        ' The key values go to the DAO unchanged, and its Boolean is the result.
        Return notaAImprimirDAO.Remover(parcdUnidadeGestora, paridFormularioGerador, pardtAnoEmissao, parnrEmpenho, parnrSequenciaSubEmpenho, parnrSequencia, parDataBaseMovto)
    End Function
#End Region 'Remover

End Class
