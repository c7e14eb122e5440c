''' <summary>
''' Validates an LCP DTO passed ByRef and returns a message through parMensagem.
''' </summary>
Public Interface IValidacaoLCP


    Function Valida(ByRef parDadosLCP As LanContabilPadronizadoDTO, ByRef parMensagem As String) As Boolean
End Interface
