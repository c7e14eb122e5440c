' Declares disposable insertion of one ItemEmpenho into a movement database, reporting success as
' Boolean.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary

Public Interface IItemEmpenhoDao
    Inherits IDisposable

    Function Adicionar(ByVal parItem As ItemEmpenho, ByVal parDataBaseMovto As DAODatabase) As Boolean

End Interface
