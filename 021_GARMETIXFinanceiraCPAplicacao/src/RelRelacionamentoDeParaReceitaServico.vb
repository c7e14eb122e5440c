' Returns the revenue values for an exercise as a clsContainer, taken straight from a Shared DAO
' built with the "ado.net" provider. Unlike the sibling services, its constructor takes no mock
' flag, so the provider never changes. Dispose releases the shared DAO for every instance.
Imports SULibrary
Imports VBLibrary

Public Class RelRelacionamentoDeParaReceitaServico
    Implements IRelRelacionamentoDeParaReceitaServico
    Implements IDisposable

    Private Shared provider As String = "ado.net"
    Private Shared factory As Dados.IDaoFactory = Dados.DaoFactories.GetFactory(provider)
    Private Shared relRelacionamentoReceitaDao As Dados.IRelRelacionamentoDeParaReceitaDao = factory.RelRelacionamentoDeParaReceitaDao

    Public Sub New()

    End Sub

    Protected Overridable Sub Dispose(disposing As Boolean)
        relRelacionamentoReceitaDao.Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Function ObterValoresReceita(parExercicio As Short, parDataBaseMovto As DAODatabase) As clsContainer Implements IRelRelacionamentoDeParaReceitaServico.ObterValoresReceita
        Return relRelacionamentoReceitaDao.ObterValoresReceita(parExercicio, parDataBaseMovto)
    End Function

End Class
