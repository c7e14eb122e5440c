''' <summary>
''' Disposable contract turning an Int32 code into a description String without a database.
''' </summary>
Public Interface ITipoContaTCEServico
    Inherits IDisposable

    Function ObterDescricao(ByVal parCodigo As Int32) As String
End Interface
