''' <summary>
''' The event kinds (TPEVENTO) of the contract timeline's rows, as frmLinhaTempo's queries write them
''' and its node handler reads them: the values of enuTipoInstrumentoContratualLinhaTempo. A
''' publication row's kind is the publication's (contract 4, letter 15, amendment 16, minute's
''' amendment 17, rescission 18, minute 19).
''' </summary>
Public Enum enuTipoEvento
    ''' <summary>
    ''' Each member takes its number from enuTipoInstrumentoContratualLinhaTempo, so a code changed
    ''' there changes the TPEVENTO this enum reads and writes. Several names below share one value,
    ''' and a comparison or Select Case cannot tell such names apart.
    ''' </summary>
    EventoInstrumentoContratual = enuTipoInstrumentoContratualLinhaTempo.enuContrato
    ''' <summary>
    ''' Contrato and EventoPublicacaoExtratoContrato are the same value: the contract's publication,
    ''' not enuContrato's.
    ''' </summary>
    Contrato = enuTipoInstrumentoContratualLinhaTempo.enuPublicacaoContrato
    EventoCartaContrato = enuTipoInstrumentoContratualLinhaTempo.enuCartaContrato
    CartaContrato = enuTipoInstrumentoContratualLinhaTempo.enuPublicacaoCartaContrato
    EventoTermoAditivo = enuTipoInstrumentoContratualLinhaTempo.enuTermoAditivo
    TermoAditivo = enuTipoInstrumentoContratualLinhaTempo.enuPublicacaoTermoAditivo
    EventoPublicacaoExtratoContrato = enuTipoInstrumentoContratualLinhaTempo.enuPublicacaoContrato
    EventoAutorizacaoCompra = enuTipoInstrumentoContratualLinhaTempo.enuAutorizacaoCompras
    ''' <summary>
    ''' CompraServico equals EventoAutorizacaoCompra. In the same way, Contratacao, Suspensao and
    ''' Cancelamento each equal the event member just above them.
    ''' </summary>
    CompraServico = enuTipoInstrumentoContratualLinhaTempo.enuAutorizacaoCompras
    EventoOrdemExecucaoServicos = enuTipoInstrumentoContratualLinhaTempo.enuOrdemExecucaoServicos
    Contratacao = enuTipoInstrumentoContratualLinhaTempo.enuOrdemExecucaoServicos
    EventoSuspensaoContratual = enuTipoInstrumentoContratualLinhaTempo.enuSuspensaoContrato
    Suspensao = enuTipoInstrumentoContratualLinhaTempo.enuSuspensaoContrato
    EventoCancelamentoContratual = enuTipoInstrumentoContratualLinhaTempo.enuCancelamentoContrato
    Cancelamento = enuTipoInstrumentoContratualLinhaTempo.enuCancelamentoContrato
    EventoRescisao = enuTipoInstrumentoContratualLinhaTempo.enuRescisaoContrato
    EventoReajuste = enuTipoInstrumentoContratualLinhaTempo.enuReajusteContrato
    EventoAtaRegistroPreco = enuTipoInstrumentoContratualLinhaTempo.enuAta
    Ata = enuTipoInstrumentoContratualLinhaTempo.enuPublicacaoAtaRegistroPreco
    EventoPedidoEmpenho = enuTipoInstrumentoContratualLinhaTempo.enuPedidoEmpenho
    EventoComplementar = enuTipoInstrumentoContratualLinhaTempo.enuPedidoEmpenhoComplementar
    EventoPublicacaoInstrumentoExtrato = enuTipoInstrumentoContratualLinhaTempo.enuPublicacaoCartaContrato
    EventoPublicacaoInstrumentoTam = enuTipoInstrumentoContratualLinhaTempo.enuPublicacaoTermoAditivo
    EventoPublicacaoExtratoTa = enuTipoInstrumentoContratualLinhaTempo.enuPublicacaoTermoAditivoAtaRegistroPreco
    ''' <summary>
    ''' EventoPublicacaoExtratoAta and RESCISAO share the rescission publication's value. Turning
    ''' such a value back into a name (ToString or Enum.GetName) may give either member, so compare
    ''' numbers, not names.
    ''' </summary>
    EventoPublicacaoExtratoAta = enuTipoInstrumentoContratualLinhaTempo.enuPublicacaoRescisaoContratutal
    RESCISAO = enuTipoInstrumentoContratualLinhaTempo.enuPublicacaoRescisaoContratutal
    EventoPublicacaoInstrumentoTa = enuTipoInstrumentoContratualLinhaTempo.enuPublicacaoAtaRegistroPreco
    EventoTermoAditivoAta = enuTipoInstrumentoContratualLinhaTempo.enuTermoAditivoAtaRegistroPreco
    ''' <summary>
    ''' TermoAditivoAta equals EventoPublicacaoExtratoTa: both are the price-registry minute
    ''' amendment's publication.
    ''' </summary>
    TermoAditivoAta = enuTipoInstrumentoContratualLinhaTempo.enuPublicacaoTermoAditivoAtaRegistroPreco
End Enum
