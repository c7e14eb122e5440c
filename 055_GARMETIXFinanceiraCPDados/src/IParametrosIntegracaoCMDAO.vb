' Declares persistence operations for ParametrosIntegracaoCM in two parallel groups. The first
' five take a parDatabaseCPC argument and key records by a Short unit code. The four CM-suffixed
' ones take a parDatabaseCM argument and add a Short exercise to the key. A Short holds at most
' 32767. Inheriting IDisposable lets callers wrap an implementation in a Using block.
Imports System.Collections.Generic
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary


Public Interface IParametrosIntegracaoCMDAO
    Inherits IDisposable

    Function Adicionar(ByVal parParametro As ParametrosIntegracaoCM, ByVal parDatabaseCPC As DAODatabase) As Boolean
    Function Atualizar(ByVal parParametro As ParametrosIntegracaoCM, ByVal parDatabaseCPC As DAODatabase) As Boolean
    Function Obter(ByVal parCdUG As Short, ByVal parDatabaseCPC As DAODatabase) As ParametrosIntegracaoCM
    Function Remover(ByVal parCdUG As Short, ByVal parDatabaseCPC As DAODatabase) As Boolean
    Function ObterTodos(ByVal parDatabaseCPC As DAODatabase) As List(Of ParametrosIntegracaoCM)

    Function AdicionarCM(ByVal parParametro As ParametrosIntegracaoCM, ByVal parExercicioAtual As Short, ByVal parDatabaseCM As DAODatabase) As Boolean
    Function AtualizarCM(ByVal parParametro As ParametrosIntegracaoCM, ByVal parExercicio As Short, ByVal parDatabaseCM As DAODatabase) As Boolean
    Function ObterCM(ByVal parCdUG As Short, ByVal parExercicio As Short, ByVal parDatabaseCM As DAODatabase) As ParametrosIntegracaoCM
    Function RemoverCM(ByVal parCdUG As Short, ByVal parExercicio As Short, ByVal parDatabaseCM As DAODatabase) As Boolean


End Interface
