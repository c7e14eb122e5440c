''' <summary>
''' Timeline event kinds are numbered 1 to 20, and no member has 13. enuTipoInstrumentoContratual
''' copies these numbers into its enm names, so renumbering a member here changes those names as
''' well.
''' </summary>
Public Enum enuTipoInstrumentoContratualLinhaTempo
    enuContrato = 1
    enuCartaContrato = 2
    enuTermoAditivo = 3
    enuPublicacaoContrato = 4
    enuAutorizacaoCompras = 5
    enuOrdemExecucaoServicos = 6
    enuSuspensaoContrato = 7
    enuCancelamentoContrato = 8
    enuRescisaoContrato = 9
    enuReajusteContrato = 10
    enuAta = 11
    enuPedidoEmpenho = 12
    enuPedidoEmpenhoComplementar = 14
    enuPublicacaoCartaContrato = 15
    enuPublicacaoTermoAditivo = 16
    enuPublicacaoTermoAditivoAtaRegistroPreco = 17
    enuPublicacaoRescisaoContratutal = 18
    enuPublicacaoAtaRegistroPreco = 19
    enuTermoAditivoAtaRegistroPreco = 20
End Enum
