' A disposable contract to add, test and delete RelGastosSaudeFonteDest, with each member taking
' the whole object rather than separate key fields.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio


Public Interface IRelGastosSaudeFonteDestDAO
  Inherits IDisposable

  Function Adicionar(ByVal parRelGastosSaudeFonteDest As RelGastosSaudeFonteDest, ByVal parDataBasePPA As DAODatabase) As Boolean
  Function Existe(ByVal parRelGastosSaudeFonteDest As RelGastosSaudeFonteDest, ByVal parDataBasePPA As DAODatabase) As Boolean
  Function Deletar(ByVal parRelGastosSaudeFonteDest As RelGastosSaudeFonteDest, ByVal parDataBasePPA As DAODatabase) As Boolean

End Interface
