' A disposable contract with one insert of a MovimentoRestos into the given database.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio


Public Interface IMovimentoRestosDAO
  Inherits IDisposable

  Function Adicionar(ByVal parMovimento As MovimentoRestos, ByVal parDataBaseMovto As DAODatabase) As Boolean

End Interface
