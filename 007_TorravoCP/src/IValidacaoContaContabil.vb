''' <summary>
''' A single Boolean check, with message text returned through the ByRef parMensagem.
''' </summary>
Public Interface IValidacaoContaContabil

    Function Valida(ByRef parMensagem As String) As Boolean

End Interface
