''' <summary>
''' Numbers contractual instruments 1 to 4 and adds alias names that share those numbers.
''' ContratoEmpenho equals Contrato (1) and PropostaAdesao equals CartaContrato (2). The enm members
''' copy enuTipoInstrumentoContratualLinhaTempo's values, so they overlap the first block:
''' enmTermoAditivo is 3 like Autorizacao, and enmPublicado is 4 like OrdemServico. Names that share
''' a number are the same value to comparisons and Select Case, and turning such a value into text
''' may yield any of its names. Renumbering a timeline member moves the matching enm member with it.
''' </summary>
Public Enum enuTipoInstrumentoContratual
    Contrato = 1
    CartaContrato = 2
    Autorizacao = 3
    OrdemServico = 4
    ' The instruments that bind a commitment, as the request-annulment query names them.
    ContratoEmpenho = Contrato
    PropostaAdesao = CartaContrato
    ' The contract timeline's event kinds (TpEvento) as its node handler names them, with
    ' enuTipoInstrumentoContratualLinhaTempo's values (the six publication kinds included).
    enmContrato = enuTipoInstrumentoContratualLinhaTempo.enuContrato
    enmCartaContrato = enuTipoInstrumentoContratualLinhaTempo.enuCartaContrato
    enmTermoAditivo = enuTipoInstrumentoContratualLinhaTempo.enuTermoAditivo
    enmPublicado = enuTipoInstrumentoContratualLinhaTempo.enuPublicacaoContrato
    enmTitulo6 = enuTipoInstrumentoContratualLinhaTempo.enuAutorizacaoCompras
    enmTitulo7 = enuTipoInstrumentoContratualLinhaTempo.enuOrdemExecucaoServicos
    enmTercoSuspenso = enuTipoInstrumentoContratualLinhaTempo.enuSuspensaoContrato
    enmTercoCancelados = enuTipoInstrumentoContratualLinhaTempo.enuCancelamentoContrato
    enmTermoRescisao = enuTipoInstrumentoContratualLinhaTempo.enuRescisaoContrato
    enmTermoReajuste = enuTipoInstrumentoContratualLinhaTempo.enuReajusteContrato
    enmAtaRegistroPrecos = enuTipoInstrumentoContratualLinhaTempo.enuAta
    enmPedidoEmpenho = enuTipoInstrumentoContratualLinhaTempo.enuPedidoEmpenho
    enmComplementar = enuTipoInstrumentoContratualLinhaTempo.enuPedidoEmpenhoComplementar
    enmTornadoPublico = enuTipoInstrumentoContratualLinhaTempo.enuPublicacaoCartaContrato
    enmTornadoSemEfeito = enuTipoInstrumentoContratualLinhaTempo.enuPublicacaoTermoAditivo
    enmArquivado = enuTipoInstrumentoContratualLinhaTempo.enuPublicacaoTermoAditivoAtaRegistroPreco
    enmRepublicado = enuTipoInstrumentoContratualLinhaTempo.enuPublicacaoRescisaoContratutal
    enmOutros = enuTipoInstrumentoContratualLinhaTempo.enuPublicacaoAtaRegistroPreco
    enmTermoAditivoAta = enuTipoInstrumentoContratualLinhaTempo.enuTermoAditivoAtaRegistroPreco
End Enum
