' Declares a disposable service whose single operation updates the movement date in a given
' database.
Imports VBLibrary

Public Interface IParametrosTesourariaServico
    Inherits IDisposable

    Function AtualizaDataMovimento(ByVal pardtMovimento As Date, ByVal parDataBaseMovto As DAODatabase) As Boolean

End Interface
