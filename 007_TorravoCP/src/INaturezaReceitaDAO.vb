''' <summary>
''' Data-access contract for revenue natures, matching the expense counterpart except that
''' Inicializar takes a single validity date and has no restos-a-pagar flag.
''' </summary>
Public Interface INaturezaReceitaDAO

    Function Inicializar(ByVal parDataVigencia As Date, _
                         ByVal parTipoRelacionamento As enuTipoRelacionamento) As Boolean
    ''' <summary>
    ''' parMensagemErro is ByVal, so text assigned inside an implementation is lost to the caller,
    ''' and the Boolean alone reports failure.
    ''' </summary>
    Function ObterNaturezaPorCodigo(ByVal parCodigoNatureza As String, ByVal parTipoBusca As enuTipoBusca, _
                                    ByRef parNatureza As INaturezaNegocio, _
                                    ByVal parMensagemErro As String, _
                                    Optional ByVal parBuscaNaturezasRelacionadas As Boolean = True) As Boolean
    Function ObterNaturezaEFilhasPorCodigo(ByVal parCodigoNatureza As String, ByVal parTipoBusca As enuTipoBusca, _
                                           ByRef parListaNatureza As List(Of INaturezaNegocio), _
                                           Optional ByVal parBuscaNaturezasRelacionadas As Boolean = True) As Boolean

    ''' <summary>
    ''' Fills the caller's Collection in place, while the optional ByRef message can carry error
    ''' text back.
    ''' </summary>
    Function ObterNaturezas(ByVal parTipoBusca As enuTipoBusca, _
                            ByVal parNivelNatureza As enuNivelNatureza, _
                            ByVal parNaturezas As Collection, _
                            Optional ByRef parMensagemErro As String = "") As Boolean

    Function RemoverTodasNaturezas() As Boolean

End Interface
