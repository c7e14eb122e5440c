' Stands in for IConciliacaoBancariaBloqueioDao. The lookup returns one fixed block whatever is
' asked for, and both write methods raise NotImplementedException, so only the query path can be
' exercised with this class.
Imports VBLibrary
Imports GARMETIX.Financeira.FM.Dominio

Public Class ConciliacaoBancariaBloqueioDaoMock
    Implements IConciliacaoBancariaBloqueioDao

    Sub New()
    End Sub

    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Ignores the product id, date limit and database: it always returns a one-item list for
    ''' product 4, day 1, month 2, with DataBloqueio set to the time of the call.
    ''' </summary>
    Public Function ObterBloqueioProdutoFinanceiro(parIdProdutoFinanceiro As Integer, parDataLimite As Date, ByVal parDataBaseMvto As DAODatabase) As ICollection(Of ConciliacaoBancariaBloqueio) Implements IConciliacaoBancariaBloqueioDao.ObterBloqueioProdutoFinanceiro
        Dim listaBloqueio As IList(Of ConciliacaoBancariaBloqueio) = New List(Of ConciliacaoBancariaBloqueio)

        Dim bloqueio = New ConciliacaoBancariaBloqueio With {
                .CodigoProdutoFinanceiro = 4,
                .DataBloqueio = DateTime.Now,
                .DiaBloqueio = 1,
                .MesBloqueio = 2
            }

        listaBloqueio.Add(bloqueio)

        Return listaBloqueio
    End Function

    ''' <summary>
    ''' Any call raises NotImplementedException, so code under test must not reach Adicionar or
    ''' Remover while using this mock.
    ''' </summary>
    Public Function Adicionar(parDtBloqueio As Date, parDiaBloqueio As Short, parMesBloqueio As Short, parIdProdutoFinanceiro As Integer, ByVal parDataBaseMvto As DAODatabase) As Boolean Implements IConciliacaoBancariaBloqueioDao.Adicionar
        Throw New NotImplementedException
    End Function

    Public Function Remover(parDtBloqueio As Date, parIdProdutoFinanceiro As Integer, ByVal parDataBaseMvto As DAODatabase) As Boolean Implements IConciliacaoBancariaBloqueioDao.Remover
        Throw New NotImplementedException
    End Function

End Class
