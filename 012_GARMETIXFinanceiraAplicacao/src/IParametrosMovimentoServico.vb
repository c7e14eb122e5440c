' Declares a disposable service that reads ParametrosMovimentoViewModel from a given database,
' updates its movement date, and validates a view model, with message text returned through ByRef
' parMensagens.
Imports VBLibrary

Public Interface IParametrosMovimentoServico
    Inherits IDisposable

    Function Obter(db As DAODatabase) As ParametrosMovimentoViewModel
    Function AtualizaDataMovimento(ByVal pardtMovimento As Date, ByVal parDataBaseMovto As DAODatabase) As Boolean
    Function Validar(ByVal parParametroMovimentoView As ParametrosMovimentoViewModel, ByRef parMensagens As String) As Boolean

End Interface
