' A disposable contract for ParametrosIntegracaoLC keyed by a Short exercise year. It has two sets
' of add, update and read members, plus backup writes and a version increment, each reporting
' success as Boolean.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Interface IParametrosIntegracaoLCDAO
    Inherits IDisposable

    Function Adicionar(ByVal parParametro As ParametrosIntegracaoLC, ByVal parDatabaseCPC As DAODatabase) As Boolean
    ''' <summary>
    ''' The LCCP members mirror Adicionar, Atualizar and Obter, but their database parameter is
    ''' named for LC instead of CPC, so the same object type can be written to either.
    ''' </summary>
    Function AdicionarLCCP(ByVal parParametro As ParametrosIntegracaoLC, ByVal parDatabaseLC As DAODatabase) As Boolean
    Function Atualizar(ByVal parParametro As ParametrosIntegracaoLC, ByVal parDatabaseCPC As DAODatabase) As Boolean
    Function AtualizarLCCP(ByVal parParametro As ParametrosIntegracaoLC, ByVal parDatabaseLC As DAODatabase) As Boolean
    Function Obter(ByVal parExercicio As Short, ByVal parDatabaseCPC As DAODatabase) As ParametrosIntegracaoLC
    Function ObterLCCP(ByVal parExercicio As Short, ByVal parDatabaseLC As DAODatabase) As ParametrosIntegracaoLC

    Function AdicionarBackup(ByVal parParametro As ParametrosIntegracaoLCBackup, ByVal parDatabaseCPC As DAODatabase) As Boolean
    Function AtualizarBackup(ByVal parParametro As ParametrosIntegracaoLCBackup, ByVal parDatabaseCPC As DAODatabase) As Boolean
    ''' <summary>
    ''' Takes only the exercise year and the database, with no parameter object.
    ''' </summary>
    Function IncrementarVersao(ByVal parExercicio As Short, ByVal parDatabaseCPC As DAODatabase) As Boolean

End Interface
