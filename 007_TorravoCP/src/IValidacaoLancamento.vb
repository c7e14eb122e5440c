''' <summary>
''' A single Boolean check, with message text returned through ByRef parMensagem.
''' </summary>
Public Interface IValidacaoLancamento

    Function Valida(ByRef parMensagem As String) As Boolean

End Interface
