' Treats every history complement as present. Lookups return one fixed complement, and every
' existence check and every write reports True, whatever unit or number is passed. Nothing is
' stored, so calling Adicionar, then Remover, then ExisteComplemento still yields True.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Class ComplementoHistoricoDaoMock : Implements IComplementoHistoricoDAO

#Region "IDisposable"

    Protected Overridable Sub Dispose(disposing As Boolean)

    End Sub

    ''' <summary>
    ''' Calls the overridable Dispose(True) first, then tells the runtime not to run a finalizer for
    ''' this instance.
    ''' </summary>
    Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

    ''' <summary>
    ''' Every call passes the same constructor arguments, so the result does not depend on
    ''' parcdUnidadeGestora or parnrComplemento.
    ''' </summary>
    Public Function ObterComplemento(parcdUnidadeGestora As Short, parnrComplemento As Integer, parDataBaseMovto As DAODatabase) As ComplementoHistorico Implements IComplementoHistoricoDAO.ObterComplemento
        Return New ComplementoHistorico(0S, 1, "Complemento")
    End Function

    Public Function ExisteComplemento(parcdUnidadeGestora As Short, parnrComplemento As Integer, parDataBaseMovto As DAODatabase) As Boolean Implements IComplementoHistoricoDAO.ExisteComplemento
        Return True
    End Function

    Public Function Adicionar(parComplemento As ComplementoHistorico, parDataBase As DAODatabase) As Boolean Implements IComplementoHistoricoDAO.Adicionar
        Return True
    End Function

    Public Function Atualizar(parComplemento As ComplementoHistorico, parDataBase As DAODatabase) As Boolean Implements IComplementoHistoricoDAO.Atualizar
        Return True
    End Function

    Public Function Remover(parcdUnidadeGestora As Short, parnrComplemento As Integer, parDataBaseMovto As DAODatabase) As Boolean Implements IComplementoHistoricoDAO.Remover
        Return True
    End Function
End Class
