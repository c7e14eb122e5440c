''' <summary>
''' Interface para adapter de lançamentos e estornos contábeis.
''' </summary>
Friend Interface ILancamentoContabilAdapter

    ''' <summary>
    ''' There are three ByRef outputs: the generated sequence numbers as one String, a message and
    ''' the authentication flag.
    ''' </summary>
    Function Lancar(ByVal parLancamentoDTO As LancamentoContabilDTO, ByRef parOutnrSequenciasGerada As String, ByRef parMensagem As String, ByRef parAutenticou As Boolean) As Boolean

    Function Estornar(ByVal parEstornoDTO As EstornoContabilDTO, ByRef parOutnrSequenciasGerada As String, ByRef parMensagem As String, ByRef parAutenticou As Boolean) As Boolean

End Interface
