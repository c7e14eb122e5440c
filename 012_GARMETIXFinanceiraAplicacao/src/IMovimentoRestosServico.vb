''' <summary>
''' Declares a disposable add of a MovimentoRestosViewModel, passed ByRef so the implementation can
''' replace the caller's object.
''' </summary>
Public Interface IMovimentoRestosServico
    Inherits IDisposable

    Function Adicionar(ByRef parMovimento As MovimentoRestosViewModel, ByVal parDataBaseMovto As VBLibrary.DAODatabase, ByVal parDataBasePPA As VBLibrary.DAODatabase) As Boolean

End Interface
