' Data-access contract for justifications tied to a payment, stored on the movement database.
Imports GARMETIX.Financeira.FM.Dominio
Imports VBLibrary

''' <summary>
''' Interface do DAO de justificativa de ordem cronológica.
''' </summary>
Public Interface IOrdemCronologicaJustificativaDao
    Inherits IDisposable
    Function Adicionar(ByVal parJustificativa As OrdemCronologicaJustificativa, ByVal parDataBaseMovto As DAODatabase) As Boolean
    Function Atualizar(ByVal parJustificativa As OrdemCronologicaJustificativa, ByVal parDataBaseMovto As DAODatabase) As Boolean
    ''' <summary>
    ''' Removal and ObterPorNumeroSequenciaPagamento share the unit and payment-sequence key, and
    ''' that lookup returns one entity.
    ''' </summary>
    Function RemoverPorNumeroSequenciaPagamento(ByVal parCodigoUnidadeGestora As Short, ByVal parNumeroSequenciaPagamento As Integer, ByVal parDataBaseMovto As DAODatabase) As Boolean
    Function ObterPorNumeroSequenciaPagamento(ByVal parCodigoUnidadeGestora As Short, ByVal parNumeroSequenciaPagamento As Integer, ByVal parDataBaseMovto As DAODatabase) As OrdemCronologicaJustificativa
    ''' <summary>
    ''' Returns a concrete List rather than an ICollection, and takes no filter.
    ''' </summary>
    Function ObterTodasJustificativas(ByVal parDataBaseMovto As DAODatabase) As List(Of OrdemCronologicaJustificativa)
End Interface
