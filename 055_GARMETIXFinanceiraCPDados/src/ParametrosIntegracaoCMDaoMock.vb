' Provides fixed ParametrosIntegracaoCM values for both the per-unit methods and the per-exercise
' CM variants. Every add, update and remove reports success without storing anything. Obter and
' ObterCM build the same parameters, with first constructor argument 0 and path "C:\ini", so the
' unit and exercise arguments do not change the result.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary

Public Class ParametrosIntegracaoCMDaoMock
    Implements IParametrosIntegracaoCMDAO

    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    Public Function Adicionar(parParametro As ParametrosIntegracaoCM, parDatabaseCPC As DAODatabase) As Boolean Implements IParametrosIntegracaoCMDAO.Adicionar
        Return True
    End Function

    Public Function Atualizar(parParametro As ParametrosIntegracaoCM, parDatabaseCPC As DAODatabase) As Boolean Implements IParametrosIntegracaoCMDAO.Atualizar
        Return True
    End Function

    Public Function Obter(parCdUG As Short, parDatabaseCPC As DAODatabase) As ParametrosIntegracaoCM Implements IParametrosIntegracaoCMDAO.Obter
        Return New ParametrosIntegracaoCM(0, 2, "C:\ini", 0, 0, 0, 0)
    End Function

    Public Function Remover(parCdUG As Short, parDatabaseCPC As DAODatabase) As Boolean Implements IParametrosIntegracaoCMDAO.Remover
        Return True
    End Function

    ''' <summary>
    ''' Three entries that differ only in the first constructor argument (0, 1 and 2), so code that
    ''' groups or loops by that value sees three distinct items. The list is new on each call.
    ''' </summary>
    Public Function ObterTodos(parDatabaseCPC As DAODatabase) As List(Of ParametrosIntegracaoCM) Implements IParametrosIntegracaoCMDAO.ObterTodos
        Return New List(Of ParametrosIntegracaoCM) From {New ParametrosIntegracaoCM(0, 2, "C:\ini", 0, 0, 0, 0), New ParametrosIntegracaoCM(1, 2, "C:\ini", 0, 0, 0, 0), New ParametrosIntegracaoCM(2, 2, "C:\ini", 0, 0, 0, 0)}
    End Function

    Public Function AdicionarCM(parParametro As ParametrosIntegracaoCM, parExercicioAtual As Short, parDatabaseCM As DAODatabase) As Boolean Implements IParametrosIntegracaoCMDAO.AdicionarCM
        Return True
    End Function

    Public Function AtualizarCM(parParametro As ParametrosIntegracaoCM, parExercicio As Short, parDatabaseCM As DAODatabase) As Boolean Implements IParametrosIntegracaoCMDAO.AtualizarCM
        Return True
    End Function

    ''' <summary>
    ''' The exercise argument is ignored: ObterCM(5, 2020, db) and ObterCM(5, 2021, db) give equal
    ''' data.
    ''' </summary>
    Public Function ObterCM(parCdUG As Short, parExercicio As Short, parDatabaseCM As DAODatabase) As ParametrosIntegracaoCM Implements IParametrosIntegracaoCMDAO.ObterCM
        Return New ParametrosIntegracaoCM(0, 2, "C:\ini", 0, 0, 0, 0)
    End Function

    Public Function RemoverCM(parCdUG As Short, parExercicio As Short, parDatabaseCM As DAODatabase) As Boolean Implements IParametrosIntegracaoCMDAO.RemoverCM
        Return True
    End Function
End Class
