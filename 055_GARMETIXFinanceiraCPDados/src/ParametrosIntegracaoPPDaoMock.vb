' Fakes ParametrosIntegracaoPP storage with constant objects. Every add, update, remove,
' pending-status removal and AtualizarIntegracaoPP call reports success and changes nothing. Obter
' builds parameters with first argument 0 and path "C:\" for any unit code.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary

Public Class ParametrosIntegracaoPPDaoMock
    Implements IParametrosIntegracaoPPDAO

    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    Public Function Adicionar(parParametro As ParametrosIntegracaoPP, parDatabaseCPC As DAODatabase) As Boolean Implements IParametrosIntegracaoPPDAO.Adicionar
        Return True
    End Function

    Public Function Atualizar(parParametro As ParametrosIntegracaoPP, parDatabaseCPC As DAODatabase) As Boolean Implements IParametrosIntegracaoPPDAO.Atualizar
        Return True
    End Function

    Public Function Obter(parCdUG As Short, parDatabaseCPC As DAODatabase) As ParametrosIntegracaoPP Implements IParametrosIntegracaoPPDAO.Obter
        Return New ParametrosIntegracaoPP(0, "C:\", 0, 0)
    End Function

    Public Function Remover(parCdUG As Short, parDatabaseCPC As DAODatabase) As Boolean Implements IParametrosIntegracaoPPDAO.Remover
        Return True
    End Function

    Public Function RemoverStatusPendente(parCdUG As Short, parDatabaseCPC As DAODatabase) As Boolean Implements IParametrosIntegracaoPPDAO.RemoverStatusPendente
        Return True
    End Function

    ''' <summary>
    ''' Three entries with first constructor argument 0, 1 and 2 and otherwise equal values.
    ''' Removing one through Remover does not shorten this list.
    ''' </summary>
    Public Function ObterTodos(parDatabaseCPC As DAODatabase) As List(Of ParametrosIntegracaoPP) Implements IParametrosIntegracaoPPDAO.ObterTodos
        Return New List(Of ParametrosIntegracaoPP) From {New ParametrosIntegracaoPP(0, "C:\", 0, 0), New ParametrosIntegracaoPP(1, "C:\", 0, 0), New ParametrosIntegracaoPP(2, "C:\", 0, 0)}
    End Function

    ''' <summary>
    ''' Ignores the unit, exercise, path and database passed in; nothing here feeds back into Obter
    ''' or ObterTodos.
    ''' </summary>
    Public Function AtualizarIntegracaoPP(parcdUnidadeGestora As Short, parExercicio As Short, parCaminhoCPODBC As String, parDatabasePPODBC As DAODatabase) As Boolean Implements IParametrosIntegracaoPPDAO.AtualizarIntegracaoPP
        Return True
    End Function
End Class
