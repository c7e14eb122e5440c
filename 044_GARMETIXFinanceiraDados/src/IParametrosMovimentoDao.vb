' A disposable contract that reads ParametrosMovimento and updates its movement date, reporting
' success as Boolean.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio


Public Interface IParametrosMovimentoDao
  Inherits IDisposable

  Function Obter(ByVal parDataBaseMovto As DAODatabase) As ParametrosMovimento
  Function AtualizaDataMovimento(ByVal pardtMovimento As Date, ByVal parDataBaseMovto As DAODatabase) As Boolean
End Interface
