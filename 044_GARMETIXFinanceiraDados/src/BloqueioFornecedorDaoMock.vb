' Stands in for the supplier-block data access object, answering every call with fixed results and
' never touching a database. Adicionar and Atualizar report success without keeping anything, so a
' later ObterTodosPorFornecedor never reflects them. It always builds the same two-record history,
' one blocked and one unblocked.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Class BloqueioFornecedorDaoMock : Implements IBloqueioFornecedorDao

    ''' <summary>
    ''' Empty hook for the dispose pattern. A derived class can override it to release resources,
    ''' and Dispose() reaches it with disposing set to True.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)

    End Sub

    Public Sub Dispose() Implements IBloqueioFornecedorDao.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Reports success for any input, including Nothing, and stores nothing.
    ''' </summary>
    Public Function Adicionar(parBloqueio As BloqueioFornecedor, parDataBaseMovto As DAODatabase) As Boolean Implements IBloqueioFornecedorDao.Adicionar
        Return True
    End Function

    Public Function Atualizar(parBloqueio As BloqueioFornecedor, parDataBaseMovto As DAODatabase) As Boolean Implements IBloqueioFornecedorDao.Atualizar
        Return True
    End Function

    ''' <summary>
    ''' Ignores the unit and supplier codes given, so callers get records coded 0 whatever they ask
    ''' for. A fresh list is built on each call, and its dates come from Date.Now, so two calls
    ''' yield different timestamps.
    ''' </summary>
    Public Function ObterTodosPorFornecedor(parCodigoUnidadeGestora As Short, parCodigoFornecedor As Integer, parDataBaseMovto As DAODatabase) As ICollection(Of BloqueioFornecedor) Implements IBloqueioFornecedorDao.ObterTodosPorFornecedor

        Dim bloqueios As New List(Of BloqueioFornecedor) From {
            New BloqueioFornecedor With {
                                        .CodigoUnidadeGestora = 0,
                                        .CodigoFornecedor = 0,
                                        .Status = StatusBloqueioFornecedor.Bloqueado,
                                        .DescricaoBloqueio = "XXXXXXXXXXXXXXXXXXXXXXXXXX",
                                        .CodigoUsuarioBloqueio = 1,
                                        .CodigoUsuarioDesbloqueio = 0,
                                        .DataBloqueio = Date.Now,
                                        .DataDesbloqueio = Nothing
                                        },
            New BloqueioFornecedor With {
                                        .CodigoUnidadeGestora = 0,
                                        .CodigoFornecedor = 0,
                                        .Status = StatusBloqueioFornecedor.Desbloqueado,
                                        .DescricaoDesbloqueio = "XXXXXXXXXXXXXXXXXXXXXXXXXX",
                                        .CodigoUsuarioBloqueio = 1,
                                        .CodigoUsuarioDesbloqueio = 1,
                                        .DataBloqueio = Nothing,
                                        .DataDesbloqueio = Date.Now
                                        }
        }

        Return bloqueios

    End Function

End Class
