''' <summary>
''' The kinds of the contract timeline's nodes (their TPEVENTO), as frmLinhaTempo builds their keys:
''' the values of enuTipoInstrumentoContratualLinhaTempo.
''' </summary>
Public Enum enuTipoEventoContrato
    ''' <summary>
    ''' Each name here takes a different source member. The same TPEVENTO therefore matches the
    ''' enuTipoEvento member built on the same source value; for example, Aditamento equals
    ''' EventoTermoAditivo.
    ''' </summary>
    Contrato = enuTipoInstrumentoContratualLinhaTempo.enuContrato
    CartaContrato = enuTipoInstrumentoContratualLinhaTempo.enuCartaContrato
    Aditamento = enuTipoInstrumentoContratualLinhaTempo.enuTermoAditivo
    ''' <summary>
    ''' Publicacao is the contract's publication and matches enuTipoEvento.Contrato. Contrato here
    ''' instead matches enuTipoEvento.EventoInstrumentoContratual.
    ''' </summary>
    Publicacao = enuTipoInstrumentoContratualLinhaTempo.enuPublicacaoContrato
    AutorizacaoCompras = enuTipoInstrumentoContratualLinhaTempo.enuAutorizacaoCompras
    OrdemExecucaoServicos = enuTipoInstrumentoContratualLinhaTempo.enuOrdemExecucaoServicos
    SuspensaoContrato = enuTipoInstrumentoContratualLinhaTempo.enuSuspensaoContrato
    CancelamentoContrato = enuTipoInstrumentoContratualLinhaTempo.enuCancelamentoContrato
    Rescisao = enuTipoInstrumentoContratualLinhaTempo.enuRescisaoContrato
    Reajuste = enuTipoInstrumentoContratualLinhaTempo.enuReajusteContrato
    AtaRegistroPreco = enuTipoInstrumentoContratualLinhaTempo.enuAta
    PedidoEmpenho = enuTipoInstrumentoContratualLinhaTempo.enuPedidoEmpenho
    PedidoEmpenhoComplementar = enuTipoInstrumentoContratualLinhaTempo.enuPedidoEmpenhoComplementar
    PublicacaoCartaContrato = enuTipoInstrumentoContratualLinhaTempo.enuPublicacaoCartaContrato
    PublicacaoAditamento = enuTipoInstrumentoContratualLinhaTempo.enuPublicacaoTermoAditivo
    PublicacaoAditamentoAta = enuTipoInstrumentoContratualLinhaTempo.enuPublicacaoTermoAditivoAtaRegistroPreco
    PublicacaoRescisao = enuTipoInstrumentoContratualLinhaTempo.enuPublicacaoRescisaoContratutal
    PublicacaoAta = enuTipoInstrumentoContratualLinhaTempo.enuPublicacaoAtaRegistroPreco
    ''' <summary>
    ''' AditamentoAta is the minute amendment itself, while its publication is
    ''' PublicacaoAditamentoAta.
    ''' </summary>
    AditamentoAta = enuTipoInstrumentoContratualLinhaTempo.enuTermoAditivoAtaRegistroPreco
End Enum
