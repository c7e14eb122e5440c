' Contract supplying data for the report of breaks in chronological order.
Imports GARMETIX.Financeira.FM.Dominio
Imports VBLibrary

''' <summary>
''' Interface do DAO do relatório de quebra de ordem cronológica.
''' </summary>
Public Interface IRelatorioQuebraOrdemCronologicaDao
    Inherits IDisposable

    Function ObterCaminhoFigura(ByVal cdRelatorio As Integer, ByVal parDatabase As DAODatabase) As String

    ''' <summary>
    ''' Units arrive as one String; the other filters are funding source, application code, a date
    ''' range, a PPA prefix and an order id.
    ''' </summary>
    Function ObterTodos(ByVal parListacdUnidadeGestora As String, ByVal parFonteRecurso As Integer, ByVal parCodigoAplicacao As Integer, ByVal parDataInicial As Date, ByVal parDataFinal As Date, ByVal parPrefixoPPA As String, ByVal parId_OrdemCronologica As Integer, ByVal parDatabaseMvto As DAODatabase) As ICollection(Of RelatorioQuebraOrdemCronologicaDTO)

End Interface
