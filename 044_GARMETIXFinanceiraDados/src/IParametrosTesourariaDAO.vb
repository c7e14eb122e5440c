' Declares only a disposable movement-date update, with no read member.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio


Public Interface IParametrosTesourariaDAO
  Inherits IDisposable

  Function AtualizaDataMovimento(ByVal pardtMovimento As Date, ByVal parDataBaseMovto As DAODatabase) As Boolean
End Interface
