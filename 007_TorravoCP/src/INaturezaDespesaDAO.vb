''' <summary>
''' Data-access contract for expense natures. Inicializar takes a validity window, a relationship
''' type and a flag for the restos-a-pagar origin. Lookups by code, by code with children, or by
''' search type and level then fill caller-supplied objects, and RemoverTodasNaturezas clears the
''' loaded set.
''' </summary>
Public Interface INaturezaDespesaDAO

    Function Inicializar(ByVal parDataVigencia As Date, ByVal parDataVigenciaFim As Date, _
                         ByVal parTipoRelacionamento As enuTipoRelacionamento, Optional ByVal parOrigemRestosPagar As Boolean = False) As Boolean
    ''' <summary>
    ''' parMensagemErro is passed ByVal, so any text an implementation assigns to it never reaches
    ''' the caller, and only the Boolean signals failure.
    ''' </summary>
    Function ObterNaturezaPorCodigo(ByVal parCodigoNatureza As String, ByVal parTipoBusca As enuTipoBusca, _
                                    ByRef parNatureza As INaturezaNegocio, _
                                    ByVal parMensagemErro As String, _
                                    Optional ByVal parBuscaNaturezasRelacionadas As Boolean = True) As Boolean
    Function ObterNaturezaEFilhasPorCodigo(ByVal parCodigoNatureza As String, ByVal parTipoBusca As enuTipoBusca, _
                                           ByRef parListaNatureza As List(Of INaturezaNegocio), _
                                           Optional ByVal parBuscaNaturezasRelacionadas As Boolean = True) As Boolean

    ''' <summary>
    ''' parNaturezas is an existing Collection filled in place; here the error message is ByRef.
    ''' </summary>
    Function ObterNaturezas(ByVal parTipoBusca As enuTipoBusca, _
                            ByVal parNivelNatureza As enuNivelNatureza, _
                            ByVal parNaturezas As Collection, _
                            Optional ByRef parMensagemErro As String = "") As Boolean

    Function RemoverTodasNaturezas() As Boolean

End Interface
