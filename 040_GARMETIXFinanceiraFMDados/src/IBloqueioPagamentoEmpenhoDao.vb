' Data-access contract for BloqueioPagamentoEmpenho records. The caller passes the database on
' every call, and implementations must also be disposable through IDisposable.
Imports GARMETIX.Financeira.FM.Dominio
Imports VBLibrary

Public Interface IBloqueioPagamentoEmpenhoDao
    Inherits IDisposable

#Region "Métodos"

    Function Adicionar(ByVal parBloqueio As BloqueioPagamentoEmpenho, ByVal parDataBaseMovto As DAODatabase) As Boolean
    Function Atualizar(ByVal parBloqueio As BloqueioPagamentoEmpenho, ByVal parDataBaseMovto As DAODatabase) As Boolean
    ''' <summary>
    ''' Uses the same four-part key as ObterTodosPorEmpenhoNumeroLiquidacao. That key names a group
    ''' of records rather than one entity, which is why the read returns a collection.
    ''' </summary>
    Function RemoverPorEmpenhoNumeroLiquidacao(ByVal parCodigoUnidadeGestora As Short, ByVal parAnoEmissao As Short, ByVal parNumeroEmpenho As String, ByVal parNumeroSequenciaLiquidacao As Integer, ByVal parDataBaseMovto As DAODatabase) As Boolean
    Function ObterTodosPorEmpenhoNumeroLiquidacao(ByVal parCodigoUnidadeGestora As Short, ByVal parAnoEmissao As Short, ByVal parNumeroEmpenho As String, ByVal parNumeroSequenciaLiquidacao As Integer, ByVal parDataBaseMovto As DAODatabase) As ICollection(Of BloqueioPagamentoEmpenho)

#End Region

End Interface
