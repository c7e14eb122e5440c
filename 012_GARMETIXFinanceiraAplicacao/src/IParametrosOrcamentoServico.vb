' Declares a disposable service that reads ParametrosOrcamentoViewModel and updates the movement
' date in a caller-supplied database.
Imports VBLibrary

Public Interface IParametrosOrcamentoServico
    Inherits IDisposable

    Function Obter(db As DAODatabase) As ParametrosOrcamentoViewModel
    Function AtualizaDataMovimento(ByVal pardtMovimento As Date, ByVal parDataBaseMovto As DAODatabase) As Boolean

End Interface
