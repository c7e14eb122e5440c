' Mirrors the movement parameters contract but reads ParametrosOrcamento; AtualizaDataMovimento
' keeps the identical signature.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio


Public Interface IParametrosOrcamentoDao
  Inherits IDisposable

  Function Obter(ByVal parDataBaseMovto As DAODatabase) As ParametrosOrcamento
  Function AtualizaDataMovimento(ByVal pardtMovimento As Date, ByVal parDataBaseMovto As DAODatabase) As Boolean
End Interface
