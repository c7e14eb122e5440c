Option Strict On
Option Explicit On

Imports GARMETIX.Financeira.FM.Dominio
Imports VBLibrary

''' <summary>
''' Interface para a classe de acesso a dados relacionada ao Relatório de Quebra da Ordem Cronologica de
''' Pagamento.
''' </summary>
Public Class RelatorioQuebraOrdemCronologicaDaoMock
    Implements IRelatorioQuebraOrdemCronologicaDao

#Region "Métodos públicos - IRelatorioQuebraOrdemCronologicaDao"

    ''' <summary>
    ''' Obtém o caminho da figura associada ao Tipo de Relatório informado.
    ''' </summary>
    ''' <param name="cdRelatorio">Código do Tipo de Relatório.</param>
    ''' <param name="parDatabase">Base de dados.</param>
    ''' <returns>Caminho da figura.</returns>
    Public Function ObterCaminhoFigura(ByVal cdRelatorio As Integer, ByVal parDatabase As DAODatabase) As String Implements IRelatorioQuebraOrdemCronologicaDao.ObterCaminhoFigura

        ' The same path is returned for every report code. The trailing backslash lets a file
        ' name be appended directly.
        Return "C:\Temp\"

    End Function

    ''' <summary>
    ''' Obtém os registros do Relatório de Quebra da Ordem Cronológica, considerando os filtros informados.
    ''' </summary>
    ''' <param name="parListacdUnidadeGestora">Lista de unidades gestoras principais.</param>
    ''' <param name="parFonteRecurso">Fonte de recurso.</param>
    ''' <param name="parCodigoAplicacao">Código da aplicação do PPA.</param>
    ''' <param name="parDataInicial">Data inicial.</param>
    ''' <param name="parDataFinal">Data final.</param>
    ''' <param name="parPrefixoPPA">Prefixo dos objetos PPA.</param>
    ''' <param name="parId_OrdemCronologica">Id da OrdemCronologica (tabela PPAOrdemCronologica)</param>
    ''' <param name="parDatabaseMvto">Base de dados com informações PPA.</param>
    ''' <returns>Lista de itens do relatório.</returns>
    Public Function ObterTodos(parListacdUnidadeGestora As String, parFonteRecurso As Integer, parCodigoAplicacao As Integer,
                               parDataInicial As Date, parDataFinal As Date, parPrefixoPPA As String, parId_OrdemCronologica As Integer,
                               parDatabaseMvto As DAODatabase) As ICollection(Of RelatorioQuebraOrdemCronologicaDTO) Implements IRelatorioQuebraOrdemCronologicaDao.ObterTodos

        ' One row with short placeholder texts and cdUnidadeGestora 0, whatever list of units
        ' is passed. dtMovimento and dtVencimento take the time of the call, so they may fall
        ' outside parDataInicial to parDataFinal.
        Dim lItem As New RelatorioQuebraOrdemCronologicaDTO With {
            .cdUnidadeGestora = 0,
            .cdFonteRecurso = 1,
            .dsFonteRecurso = "A",
            .cdAplicacao = 1,
            .nmAplicacao = "B",
            .nrEmpenho = 1,
            .nrSequenciaSubempenho = 1,
            .dtMovimento = Date.Now,
            .dtVencimento = Date.Now,
            .dtAnoEmissao = 2020,
            .cdFornecedor = 1,
            .nmFornecedor = "C",
            .dsJustificativa = "XXXXXXXXXXXXXXXXXXXXXXXXXX"
        }

        ' No filter is applied; the result always holds exactly this one row.
        Return New List(Of RelatorioQuebraOrdemCronologicaDTO) From {lItem}

    End Function

#End Region

#Region "Métodos públicos IDisposable"

    ''' <summary>
    ''' Faz o controle do processamento para liberar recursos visando desalocação de
    ''' da memória.
    ''' </summary>
    ''' <param name="disposing">Se o objeto está na pilha sendo processado.</param>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)

    End Sub

    ''' <summary>
    ''' Libera todos os recursos usados pela classe atual.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose

        Dispose(True)
        GC.SuppressFinalize(Me)

    End Sub

#End Region

End Class
